// Stands in for the Infragistics Windows Forms controls, which no registry serves: only the members DBA calls, built on System.Windows.Forms.
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Editable drop-down listing the rows of a DataTable or DataView.</summary>
    public class UltraCombo : ComboBox, ISupportInitialize
    {
        private object source;
        private string displayMember = "", valueMember = "";
        private bool opening;

        /// <summary>Raised before the list opens; a handler may set a new DataSource.</summary>
        public event CancelEventHandler BeforeDropDown;

        public CharacterCasing CharacterCasing { get; set; }

        /// <summary>Column whose values are listed; empty lists the first column.</summary>
        public new string DisplayMember { get { return displayMember; } set { displayMember = value ?? ""; Fill(); } }

        public new string ValueMember { get { return valueMember; } set { valueMember = value ?? ""; } }

        /// <summary>A DataTable or DataView; setting it leaves Text as it is.</summary>
        public new object DataSource { get { return source; } set { source = value; Fill(); } }

        private void Fill()
        {
            string text = Text;
            BeginUpdate();
            Items.Clear();
            DataView view = source as DataView ?? (source is DataTable ? ((DataTable)source).DefaultView : null);
            if (view != null && view.Table.Columns.Count > 0)
            {
                DataColumn col = displayMember.Length > 0 && view.Table.Columns.Contains(displayMember)
                    ? view.Table.Columns[displayMember] : view.Table.Columns[0];
                foreach (DataRowView r in view)
                    Items.Add(r.Row[col] is DBNull ? "" : Convert.ToString(r.Row[col]));
            }
            EndUpdate();
            if (Text != text) Text = text;
        }

        /// <summary>Setting it to true raises BeforeDropDown, then opens the list.</summary>
        public new bool DroppedDown
        {
            get { return base.DroppedDown; }
            set { if (value && !base.DroppedDown) Open(() => base.DroppedDown = true); else base.DroppedDown = value; }
        }

        // A left click on the drop-down button (the right 18 pixels) opens the list.
        protected override void OnMouseDown(MouseEventArgs e)
        {
            bool onButton = DropDownStyle == ComboBoxStyle.DropDownList || e.X >= ClientSize.Width - 18;
            if (e.Button == MouseButtons.Left && onButton && !base.DroppedDown) Open(() => base.OnMouseDown(e));
            else base.OnMouseDown(e);
        }

        // Raises BeforeDropDown before the list is built, then opens it keeping the typed text.
        private void Open(Action open)
        {
            if (RaiseBeforeDropDown()) return;
            string text = Text;
            opening = true;
            try { open(); } finally { opening = false; }
            if (Text != text) Text = text;
        }

        private bool RaiseBeforeDropDown()
        {
            var args = new CancelEventArgs();
            if (BeforeDropDown != null) BeforeDropDown(this, args);
            return args.Cancel;
        }

        protected override void OnDropDown(EventArgs e)
        {
            if (!opening && RaiseBeforeDropDown()) { BeginInvoke((MethodInvoker)delegate { base.DroppedDown = false; }); return; }
            base.OnDropDown(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            if (CharacterCasing == CharacterCasing.Upper) e.KeyChar = char.ToUpper(e.KeyChar);
            else if (CharacterCasing == CharacterCasing.Lower) e.KeyChar = char.ToLower(e.KeyChar);
            base.OnKeyPress(e);
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>Hidden list control kept for the designer.</summary>
    public class UltraDropDown : Control, ISupportInitialize
    {
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
