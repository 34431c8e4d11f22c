// Stands in for the Infragistics Windows Forms controls, which no registry serves: only the members DBA calls, built on System.Windows.Forms.
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraButton : Button { }

    public class UltraLabel : Label { }
}
