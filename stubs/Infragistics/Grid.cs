// Stands in for the Infragistics Windows Forms controls, which no registry serves: only the members DBA calls, built on System.Windows.Forms.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }

    public class HeaderBase
    {
        private string caption;
        private readonly Action changed;
        internal HeaderBase(string caption, Action changed) { this.caption = caption; this.changed = changed; }
        public string Caption { get { return caption; } set { caption = value; changed(); } }
    }

    public class UltraGridLayout
    {
        public UIElementBorderStyle BorderStyle { get; set; }
        public UIElementBorderStyle BorderStyleCaption { get; set; }
    }

    public class UltraGridOverride
    {
        internal UltraGridOverride(Action<Appearance> changed)
        {
            CellAppearance = new Appearance(); CellAppearance.Changed = () => changed(CellAppearance);
            RowAppearance = new Appearance(); RowAppearance.Changed = () => changed(RowAppearance);
        }
        public Appearance CellAppearance { get; private set; }
        public Appearance RowAppearance { get; private set; }
    }

    public class UltraGridGroup
    {
        internal UltraGridGroup(string key, string caption, Action changed) { Key = key; Header = new HeaderBase(caption, changed); }
        public string Key { get; private set; }
        public HeaderBase Header { get; private set; }
    }

    public class GroupsCollection
    {
        private readonly UltraGridBand band;
        internal readonly List<UltraGridGroup> List = new List<UltraGridGroup>();
        internal GroupsCollection(UltraGridBand band) { this.band = band; }

        public UltraGridGroup this[string key] { get { return ColumnsCollection.Find(List, key, g => g.Key); } }

        public UltraGridGroup Add(string key, string caption)
        {
            if (List.Exists(g => string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase))) throw new ArgumentException("Key already exists: " + key, "key");
            var group = new UltraGridGroup(key, caption, band.Changed);
            List.Add(group);
            band.Changed();
            return group;
        }

        public void Clear()
        {
            List.Clear();
            foreach (var c in band.Columns.List) c.group = null;
            band.Changed();
        }
    }

    public class UltraGridColumn
    {
        private readonly UltraGridBand band;
        internal readonly DataGridViewColumn Col;
        internal UltraGridGroup group;
        private bool hidden;
        private Activation activation;

        internal UltraGridColumn(UltraGridBand band, DataGridViewColumn col)
        {
            this.band = band; Col = col;
            Header = new HeaderBase(col.Name, () => Col.HeaderText = Header.Caption);
        }

        public string Key { get { return Col.Name; } }
        public HeaderBase Header { get; private set; }
        public UltraGridGroup Group { get { return group; } set { group = value; band.Changed(); } }
        // Once the band has groups, a column that belongs to none is not shown either.
        public bool Hidden { get { return hidden || (band.Groups.List.Count > 0 && group == null); } set { hidden = value; band.Changed(); } }

        /// <summary>AllowEdit edits; ActivateOnly and NoEdit select only; Disabled greys the cells.</summary>
        public Activation CellActivation
        {
            get { return activation; }
            set
            {
                activation = value;
                Col.ReadOnly = value != Activation.AllowEdit;
                bool off = value == Activation.Disabled;
                Col.DefaultCellStyle.ForeColor = Col.DefaultCellStyle.SelectionForeColor = off ? SystemColors.GrayText : Color.Empty;
                Col.DefaultCellStyle.SelectionBackColor = off ? SystemColors.Window : Color.Empty;
            }
        }
    }

    public class ColumnsCollection
    {
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();

        public UltraGridColumn this[string key] { get { return Find(List, key, c => c.Key); } }

        // Keys compare without case, as DataTable column names do; an unknown key throws.
        internal static T Find<T>(List<T> list, string key, Func<T, string> keyOf)
        {
            foreach (var item in list) if (string.Equals(keyOf(item), key, StringComparison.OrdinalIgnoreCase)) return item;
            throw new ArgumentException("Key not found: " + key, "key");
        }

        public ColumnEnumerator GetEnumerator() { return new ColumnEnumerator(new List<UltraGridColumn>(List)); }
    }

    public class ColumnEnumerator
    {
        private readonly List<UltraGridColumn> list;
        private int index = -1;
        internal ColumnEnumerator(List<UltraGridColumn> list) { this.list = list; }
        public bool MoveNext() { return ++index < list.Count; }
        public UltraGridColumn Current { get { return list[index]; } }
    }

    public class UltraGridBand
    {
        internal readonly Action Changed;
        internal UltraGridBand(Action changed, Action<Appearance> appearanceChanged)
        {
            Changed = changed;
            Columns = new ColumnsCollection();
            Groups = new GroupsCollection(this);
            Override = new UltraGridOverride(appearanceChanged);
        }
        public ColumnsCollection Columns { get; private set; }
        public GroupsCollection Groups { get; private set; }
        public UltraGridOverride Override { get; private set; }
    }

    public class UltraGridCell
    {
        private readonly UltraGridRow row;
        private readonly UltraGridColumn column;
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column, Action changed)
        {
            this.row = row; this.column = column;
            Appearance = new Appearance { Changed = changed };
        }
        public object Value { get { return row.Row[column.Key]; } }
        public string Text { get { object v = Value; return v is DBNull || v == null ? "" : Convert.ToString(v); } }
        public Appearance Appearance { get; private set; }
    }

    public class CellsCollection
    {
        private readonly UltraGridRow row;
        internal CellsCollection(UltraGridRow row) { this.row = row; }

        /// <summary>Throws for a key that is not a column of the grid.</summary>
        public UltraGridCell this[string key]
        {
            get
            {
                var col = row.Grid.Band.Columns[key];
                UltraGridCell cell;
                if (!row.CellMap.TryGetValue(col, out cell)) row.CellMap[col] = cell = new UltraGridCell(row, col, row.Grid.Repaint);
                return cell;
            }
        }
    }

    public class UltraGridRow
    {
        internal readonly UltraGrid Grid;
        internal readonly DataRow Row;
        internal readonly Dictionary<UltraGridColumn, UltraGridCell> CellMap = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal UltraGridRow(UltraGrid grid, DataRow row)
        {
            Grid = grid; Row = row;
            Appearance = new Appearance { Changed = grid.Repaint };
            Cells = new CellsCollection(this);
        }
        public Appearance Appearance { get; private set; }
        public CellsCollection Cells { get; private set; }
    }

    /// <summary>The rows of the bound view, in its order and filter.</summary>
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return grid.View == null ? 0 : grid.View.Count; } }
        public UltraGridBand Band { get { return grid.Band; } }

        public IEnumerator<UltraGridRow> GetEnumerator()
        {
            if (grid.View == null) yield break;
            foreach (DataRowView v in grid.View) yield return grid.GetRow(v.Row);
        }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>Caption, group-caption strip and a DataGridView showing a DataTable or DataView.</summary>
    public class UltraGrid : Panel, ISupportInitialize
    {
        private readonly Label caption = new Label { Dock = DockStyle.Top, TextAlign = ContentAlignment.MiddleCenter, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        private readonly Panel strip = new Panel { Dock = DockStyle.Top, Visible = false, BackColor = SystemColors.AppWorkspace };
        private readonly DataGridView grid = new DataGridView
        {
            Dock = DockStyle.Fill, AutoGenerateColumns = false, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            BackgroundColor = SystemColors.Window
        };
        private readonly Dictionary<DataRow, UltraGridRow> rows = new Dictionary<DataRow, UltraGridRow>();
        private object source;
        internal DataView View;
        internal readonly UltraGridBand Band;

        public UltraGrid()
        {
            Band = new UltraGridBand(UpdateColumns, a => { if (!a.BorderColor.IsEmpty) grid.GridColor = a.BorderColor; });
            Rows = new RowsCollection(this);
            DisplayLayout = new UltraGridLayout();
            caption.Height = strip.Height = Font.Height + 6;
            Controls.Add(grid); Controls.Add(strip); Controls.Add(caption);
            grid.CellFormatting += OnCellFormatting;
            grid.DataError += delegate { };
            strip.Paint += PaintStrip;
            grid.Scroll += delegate { strip.Invalidate(); };
            grid.ColumnWidthChanged += delegate { strip.Invalidate(); };
            grid.ColumnDisplayIndexChanged += delegate { strip.Invalidate(); };
            grid.RowHeadersWidthChanged += delegate { strip.Invalidate(); };
            grid.SizeChanged += delegate { strip.Invalidate(); };
        }

        public UltraGridLayout DisplayLayout { get; private set; }
        public RowsCollection Rows { get; private set; }

        /// <summary>A DataTable or DataView (its RowFilter applies); null empties the grid.</summary>
        public object DataSource
        {
            get { return source; }
            set
            {
                source = value;
                rows.Clear();
                View = value as DataView ?? (value is DataTable ? ((DataTable)value).DefaultView : null);
                grid.DataSource = null;
                grid.Columns.Clear();
                Band.Columns.List.Clear();
                Band.Groups.List.Clear();
                if (View != null)
                {
                    foreach (DataColumn dc in View.Table.Columns)
                    {
                        var col = new DataGridViewTextBoxColumn { Name = dc.ColumnName, DataPropertyName = dc.ColumnName, HeaderText = dc.ColumnName };
                        grid.Columns.Add(col);
                        Band.Columns.List.Add(new UltraGridColumn(Band, col));
                    }
                    grid.DataSource = View;
                }
                UpdateColumns();
            }
        }

        internal UltraGridRow GetRow(DataRow row)
        {
            UltraGridRow r;
            if (!rows.TryGetValue(row, out r)) rows[row] = r = new UltraGridRow(this, row);
            return r;
        }

        internal void Repaint() { grid.Invalidate(); }

        protected override void OnTextChanged(EventArgs e) { caption.Text = Text; base.OnTextChanged(e); }

        // Once the band has groups, only grouped columns show, with the captions drawn over them.
        private void UpdateColumns()
        {
            bool grouped = Band.Groups.List.Count > 0;
            foreach (var c in Band.Columns.List)
                c.Col.Visible = !c.Hidden;
            strip.Visible = grouped;
            strip.Invalidate();
        }

        private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || e.ColumnIndex >= Band.Columns.List.Count) return;
            var item = grid.Rows[e.RowIndex].DataBoundItem as DataRowView;
            UltraGridRow row;
            if (item == null || !rows.TryGetValue(item.Row, out row)) return;
            if (!row.Appearance.BackColor.IsEmpty) e.CellStyle.BackColor = row.Appearance.BackColor;
            UltraGridCell cell;
            if (row.CellMap.TryGetValue(Band.Columns.List[e.ColumnIndex], out cell) && !cell.Appearance.ForeColor.IsEmpty)
                e.CellStyle.ForeColor = e.CellStyle.SelectionForeColor = cell.Appearance.ForeColor;
        }

        private void PaintStrip(object sender, PaintEventArgs e)
        {
            var cols = new List<DataGridViewColumn>();
            foreach (DataGridViewColumn c in grid.Columns) if (c.Visible) cols.Add(c);
            cols.Sort((a, b) => a.DisplayIndex.CompareTo(b.DisplayIndex));
            int left = (grid.RowHeadersVisible ? grid.RowHeadersWidth : 0) + (grid.BorderStyle == BorderStyle.None ? 0 : 1);
            e.Graphics.SetClip(new Rectangle(left, 0, strip.Width - left, strip.Height));
            int x = left - grid.HorizontalScrollingOffset, start = x;
            UltraGridGroup current = null;
            foreach (var c in cols)
            {
                var g = Band.Columns.List[c.Index].Group;
                if (g != current) { DrawGroup(e.Graphics, current, start, x); current = g; start = x; }
                x += c.Width;
            }
            DrawGroup(e.Graphics, current, start, x);
        }

        private void DrawGroup(Graphics g, UltraGridGroup group, int x1, int x2)
        {
            if (group == null || x2 <= x1) return;
            var r = new Rectangle(x1, 0, x2 - x1 - 1, strip.Height - 1);
            g.FillRectangle(SystemBrushes.Control, r);
            g.DrawRectangle(SystemPens.ControlDark, r);
            TextRenderer.DrawText(g, group.Header.Caption, Font, r, SystemColors.ControlText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
