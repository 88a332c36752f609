// Stand-in for the DevExpress CheckEdit, built on System.Windows.Forms: a CheckBox whose
// caption is Properties.Caption (or Text) and whose EditValue is its checked state.
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class CheckEdit : CheckBox
    {
        public CheckEdit()
        {
            Properties = new RepositoryItemCheckEdit { OwnerEdit = this };
            // The caption stays on one line (cut short with an ellipsis), as DevExpress draws it.
            AutoEllipsis = true;
            Properties.Appearance.Changed += delegate
            {
                if (Properties.Appearance.Options.UseFont && Properties.Appearance.Font != null)
                    Font = Properties.Appearance.Font;
            };
        }

        public RepositoryItemCheckEdit Properties { get; private set; }

        public object EditValue
        {
            get { return Checked; }
            set { Checked = value != null && Convert.ToBoolean(value); }
        }

        // While the designer initialises Properties (BeginInit..EndInit), CheckedChanged is not raised.
        protected override void OnCheckedChanged(EventArgs e)
        {
            if (!Properties.IsLoading) base.OnCheckedChanged(e);
        }
    }
}
