// Stand-in for the DevExpress XtraMessageBox control, built on System.Windows.Forms:
// shows a real MessageBox and returns the user's answer.
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    public static class XtraMessageBox
    {
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(text, caption, buttons, icon);
        }
    }
}
