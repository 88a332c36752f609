// Stand-in for the DevExpress RadioGroup, built on System.Windows.Forms: a panel of RadioButtons,
// one per item, whose EditValue (and Text) is the Value of the chosen item.
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors.Controls
{
    public class RadioGroupItem
    {
        public RadioGroupItem(object value, string description)
        {
            Value = value;
            Description = description;
        }

        public object Value { get; private set; }
        public string Description { get; private set; }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RadioGroupItemCollection : List<RadioGroupItem>
    {
        internal event EventHandler Changed;

        /// <summary>
        /// Only AddRange raises Changed, so items added one at a time with the inherited Add or
        /// Insert, or taken away with Remove, get no change of buttons in this stub; with
        /// DevExpress, Items.Add shows the new item too.
        /// </summary>
        public new void AddRange(IEnumerable<RadioGroupItem> items)
        {
            base.AddRange(items);
            if (Changed != null) Changed(this, EventArgs.Empty);
        }
    }
}

namespace DevExpress.XtraEditors
{
    public class RadioGroup : Panel
    {
        private readonly List<RadioButton> buttons = new List<RadioButton>();
        private object editValue;

        public RadioGroup()
        {
            Properties = new RepositoryItemRadioGroup { OwnerEdit = this };
            Properties.Items.Changed += delegate { CreateButtons(); };
            Properties.Appearance.Changed += delegate
            {
                // Only the back colour of Properties.Appearance reaches this stub; DevExpress also
                // applies its fore colour and font to the items.
                if (Properties.Appearance.Options.UseBackColor) BackColor = Properties.Appearance.BackColor;
            };
        }

        public RepositoryItemRadioGroup Properties { get; private set; }

        // The Value of the checked item (set before the items exist, it is applied when they arrive).
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                for (int i = 0; i < buttons.Count; i++)
                    buttons[i].Checked = Equals(Properties.Items[i].Value, value);
            }
        }

        public override string Text
        {
            get { return editValue == null ? "" : editValue.ToString(); }
            set { EditValue = value; }
        }

        private void CreateButtons()
        {
            foreach (RadioButton old in buttons) { Controls.Remove(old); old.Dispose(); }
            buttons.Clear();
            foreach (RadioGroupItem item in Properties.Items)
            {
                RadioButton button = new RadioButton { AutoEllipsis = true, Text = item.Description, Tag = item, Checked = Equals(item.Value, editValue) };
                button.CheckedChanged += delegate(object sender, EventArgs e)
                {
                    RadioButton b = (RadioButton)sender;
                    if (b.Checked) EditValue = ((RadioGroupItem)b.Tag).Value;
                };
                buttons.Add(button);
                Controls.Add(button);
            }
            PerformLayout();
        }

        // Items fill the control in a grid of Properties.Columns columns (0: one row).
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            if (buttons.Count == 0) return;
            int columns = Properties.Columns <= 0 ? buttons.Count : Math.Min(Properties.Columns, buttons.Count);
            int rows = (buttons.Count + columns - 1) / columns;
            int width = ClientSize.Width / columns, height = ClientSize.Height / rows;
            for (int i = 0; i < buttons.Count; i++)
                buttons[i].SetBounds((i % columns) * width + 2, (i / columns) * height, width - 2, height);
        }
    }
}
