// Stand-in for the DevExpress repository items (DevExpress.XtraEditors.Repository), built on
// System.Windows.Forms: the Properties object of each editor, holding its settings and passing
// them on to the control that shows the editor.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component, ISupportInitialize
    {
        private int initCount;

        public RepositoryItem()
        {
            Appearance = new AppearanceObject();
            AutoHeight = true;
        }

        public string Name { get; set; }
        public bool AutoHeight { get; set; }
        public AppearanceObject Appearance { get; private set; }
        public BorderStyles BorderStyle { get; set; }

        // The editor control these properties belong to (null for a stand-alone repository item).
        internal Control OwnerEdit { get; set; }

        // True between BeginInit and EndInit: the owner does not raise its change events then.
        internal bool IsLoading { get { return initCount > 0; } }

        public void BeginInit() { initCount++; }

        public void EndInit() { if (initCount > 0) initCount--; }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        private TextEditStyles textEditStyle;

        public RepositoryItemButtonEdit() { Buttons = new EditorButtonCollection(); }

        public EditorButtonCollection Buttons { get; private set; }

        // DisableTextEditor lets the user only pick a value, not type one.
        public TextEditStyles TextEditStyle
        {
            get { return textEditStyle; }
            set
            {
                textEditStyle = value;
                ComboBox combo = OwnerEdit as ComboBox;
                if (combo != null)
                    combo.DropDownStyle = value == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            }
        }
    }

    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        // The items shown in the owning combo's drop-down list.
        public ComboBox.ObjectCollection Items { get { return ((ComboBox)OwnerEdit).Items; } }
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemButtonEdit
    {
        // The control shown in the drop-down when the editor's button is pressed.
        public PopupContainerControl PopupControl { get; set; }
    }

    public class RepositoryItemTimeEdit : RepositoryItemButtonEdit
    {
    }

    public class RepositoryItemDateEdit : RepositoryItemButtonEdit
    {
        public RepositoryItemDateEdit() { VistaTimeProperties = new RepositoryItemTimeEdit(); }

        public RepositoryItemTimeEdit VistaTimeProperties { get; private set; }
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        // The text beside the check box; it is the owning CheckEdit's Text.
        public string Caption
        {
            get { return OwnerEdit != null ? OwnerEdit.Text : null; }
            set { if (OwnerEdit != null) OwnerEdit.Text = value; }
        }
    }

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        private int columns;

        public RepositoryItemRadioGroup() { Items = new RadioGroupItemCollection(); }

        public RadioGroupItemCollection Items { get; private set; }

        // Number of columns the radio buttons are laid out in (0: all in one row).
        public int Columns
        {
            get { return columns; }
            set { columns = value; if (OwnerEdit != null) OwnerEdit.PerformLayout(); }
        }
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
    }
}
