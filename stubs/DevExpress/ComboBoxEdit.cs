// Stand-in for the DevExpress ComboBoxEdit, built on System.Windows.Forms: a ComboBox whose
// Properties.Items are its drop-down items (shown by their ToString) and SelectedItem the chosen one.
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class ComboBoxEdit : ComboBox
    {
        public ComboBoxEdit()
        {
            Properties = new RepositoryItemComboBox { OwnerEdit = this };
        }

        public RepositoryItemComboBox Properties { get; private set; }
    }
}
