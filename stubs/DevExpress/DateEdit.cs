// Stand-in for the DevExpress DateEdit, built on System.Windows.Forms: a DateTimePicker with a
// drop-down calendar, whose DateTime and EditValue are the chosen date.
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class DateEdit : DateTimePicker
    {
        public DateEdit()
        {
            Format = DateTimePickerFormat.Short;
            Properties = new RepositoryItemDateEdit { OwnerEdit = this };
        }

        public RepositoryItemDateEdit Properties { get; private set; }

        public DateTime DateTime { get { return Value; } }

        public object EditValue
        {
            get { return Value; }
            set { Value = Convert.ToDateTime(value); }
        }
    }
}
