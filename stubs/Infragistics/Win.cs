// Stands in for the Infragistics Windows Forms controls, which no registry serves: only the members DBA calls, built on System.Windows.Forms.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    public enum UIElementBorderStyle { Default, None, Solid, Inset, Raised }

    public enum UIElementButtonStyle { Default, Flat, Button3D }

    public enum EmbeddableElementDisplayStyle { Default, Standard, Office2000, Office2003 }

    /// <summary>Colours of a grid part; the owner repaints when one is set.</summary>
    public class Appearance
    {
        private Color foreColor, backColor, borderColor;
        internal Action Changed;

        public Color ForeColor { get { return foreColor; } set { foreColor = value; Raise(); } }
        public Color BackColor { get { return backColor; } set { backColor = value; Raise(); } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; Raise(); } }

        private void Raise() { if (Changed != null) Changed(); }
    }
}
