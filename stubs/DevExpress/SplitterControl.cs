// Stand-in for the DevExpress SplitterControl, built on System.Windows.Forms: a Splitter
// (docked left by default) that resizes the control docked before it.
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public class SplitterControl : Splitter
    {
    }
}
