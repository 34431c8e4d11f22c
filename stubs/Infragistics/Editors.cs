// Stands in for the Infragistics Windows Forms controls, which no registry serves: only the members DBA calls, built on System.Windows.Forms.
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraCheckEditor : CheckBox
    {
        public UIElementButtonStyle ButtonStyle { get; set; }
    }

    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
