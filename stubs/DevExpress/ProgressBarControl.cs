// Stand-in for the DevExpress ProgressBarControl, built on System.Windows.Forms: a ProgressBar
// whose EditValue sets the position, kept within Minimum..Maximum (0..100).
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class ProgressBarControl : ProgressBar
    {
        public ProgressBarControl()
        {
            Properties = new RepositoryItemProgressBar { OwnerEdit = this };
        }

        public RepositoryItemProgressBar Properties { get; private set; }

        public object EditValue
        {
            get { return Value; }
            set
            {
                int position = value == null ? Minimum : Convert.ToInt32(value);
                Value = Math.Max(Minimum, Math.Min(Maximum, position));
            }
        }
    }
}
