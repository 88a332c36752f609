// Stand-in for the DevExpress CheckedListBoxControl, built on System.Windows.Forms: a
// CheckedListBox whose Items are CheckedListBoxItem objects (Value, CheckState, Enabled);
// setting an item's CheckState checks it in the list, and CheckedItems gives the checked items.
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Controls
{
    public class CheckedListBoxItem
    {
        private CheckState checkState;

        public CheckedListBoxItem(object value, CheckState checkState, bool enabled)
        {
            Value = value;
            this.checkState = checkState;
            Enabled = enabled;
        }

        internal CheckedListBoxControl Owner { get; set; }

        public object Value { get; private set; }
        public bool Enabled { get; private set; }

        public CheckState CheckState
        {
            get { return checkState; }
            set
            {
                checkState = value;
                if (Owner != null) Owner.ShowCheckState(this);
            }
        }

        internal void SetStateFromList(CheckState state) { checkState = state; }

        public override string ToString() { return Value == null ? "" : Value.ToString(); }
    }
}

namespace DevExpress.XtraEditors
{
    public class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        private bool settingState;

        public CheckedListBoxControl()
        {
            Items = new CheckedListBoxItemCollection(this);
        }

        public new CheckedListBoxItemCollection Items { get; private set; }

        internal ObjectCollection ListItems { get { return base.Items; } }

        internal int AddItem(CheckedListBoxItem item)
        {
            settingState = true;
            try { return base.Items.Add(item, item.CheckState); }
            finally { settingState = false; }
        }

        internal void ShowCheckState(CheckedListBoxItem item)
        {
            int index = base.Items.IndexOf(item);
            if (index < 0) return;
            settingState = true;
            try { SetItemCheckState(index, item.CheckState); }
            finally { settingState = false; }
        }

        // A click on a disabled item leaves it as it is; any other change is kept in the item.
        protected override void OnItemCheck(ItemCheckEventArgs ice)
        {
            CheckedListBoxItem item = (CheckedListBoxItem)base.Items[ice.Index];
            if (!item.Enabled && !settingState) ice.NewValue = ice.CurrentValue;
            item.SetStateFromList(ice.NewValue);
            base.OnItemCheck(ice);
        }

        public void BeginInit() { BeginUpdate(); }

        public void EndInit() { EndUpdate(); }
    }

    public class CheckedListBoxItemCollection : IEnumerable
    {
        private readonly CheckedListBoxControl owner;

        internal CheckedListBoxItemCollection(CheckedListBoxControl owner) { this.owner = owner; }

        public int Add(object value, CheckState state, bool enabled)
        {
            return owner.AddItem(new CheckedListBoxItem(value, state, enabled) { Owner = owner });
        }

        public void Clear() { owner.ListItems.Clear(); }

        public IEnumerator GetEnumerator() { return owner.ListItems.GetEnumerator(); }
    }
}
