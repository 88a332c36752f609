// Stand-in for the DevExpress editor helper types (DevExpress.XtraEditors.Controls and the
// ImageAlignToText enum), built on System.Windows.Forms: border styles, editor buttons, text styles.
using System.Collections.Generic;

namespace DevExpress.XtraEditors
{
    public enum ImageAlignToText { None, LeftCenter }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder }

    public enum ButtonPredefines { Ellipsis, Combo }

    // Standard: the text can be typed; DisableTextEditor: the value is only picked from the list.
    public enum TextEditStyles { Standard, DisableTextEditor }

    // A button at the right edge of a button editor (the drop-down arrow of a combo, date or popup editor).
    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; set; }
    }

    public class EditorButtonCollection : List<EditorButton>
    {
    }
}
