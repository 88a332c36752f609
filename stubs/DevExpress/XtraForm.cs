// Stand-in for the DevExpress XtraForm and XtraUserControl, built on System.Windows.Forms:
// a plain Form and UserControl (the skinned look is left out).
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public class XtraForm : Form
    {
    }

    public class XtraUserControl : UserControl
    {
    }
}
