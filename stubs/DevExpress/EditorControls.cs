// Stand-in for the DevExpress editor helper types (DevExpress.XtraEditors.Controls and the
// ImageAlignToText enum), built on System.Windows.Forms: border styles, editor buttons, text styles.
using System.Collections.Generic;

namespace DevExpress.XtraEditors
{
    public enum ImageAlignToText
    {
        None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom,
        TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }

    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ellipsis, Combo, Minus, Plus, OK, Delete, Undo, Redo, Search, Clear, DropDown }

    // Standard: the text can be typed; DisableTextEditor: the value is only picked from the list.
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }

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
