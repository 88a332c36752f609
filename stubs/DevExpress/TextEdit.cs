// Stand-in for the DevExpress TextEdit, built on System.Windows.Forms: a single-line TextBox
// with a Properties object.
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class TextEdit : TextBox
    {
        public TextEdit()
        {
            Properties = new RepositoryItemTextEdit { OwnerEdit = this };
        }

        public RepositoryItemTextEdit Properties { get; private set; }
    }
}
