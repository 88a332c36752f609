// Stand-in for the DevExpress PopupContainerEdit and PopupContainerControl, built on
// System.Windows.Forms: an editor box with a drop-down button that shows its PopupControl (a
// panel of any controls, hidden until then) in a drop-down below the editor.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class PopupContainerControl : PanelControl
    {
        // The panel is only shown inside its editor's drop-down.
        public PopupContainerControl() { Visible = false; }
    }

    public class PopupContainerEdit : Control
    {
        private readonly TextBox textBox = new TextBox { ReadOnly = true, Dock = DockStyle.Fill, BackColor = SystemColors.Window };
        private readonly DropButton button = new DropButton { Dock = DockStyle.Right, Width = 17 };
        private ToolStripDropDown dropDown;

        public PopupContainerEdit()
        {
            Properties = new RepositoryItemPopupContainerEdit { OwnerEdit = this };
            button.Click += delegate { ShowPopup(); };
            Controls.Add(textBox);
            Controls.Add(button);
        }

        public RepositoryItemPopupContainerEdit Properties { get; private set; }

        // Drops the PopupControl down below the editor, at least as wide as the editor.
        private void ShowPopup()
        {
            PopupContainerControl popup = Properties.PopupControl;
            if (popup == null) return;
            if (dropDown == null || !dropDown.Items[0].Tag.Equals(popup))
            {
                Size size = new Size(Math.Max(popup.Width, Width), popup.Height);
                ToolStripControlHost host = new ToolStripControlHost(popup) { AutoSize = false, Size = size, Margin = Padding.Empty, Padding = Padding.Empty, Tag = popup };
                // Disposed with the editor; no finalizer (Mono's would dispose the panel after the display is gone).
                GC.SuppressFinalize(host);
                if (dropDown != null) dropDown.Dispose();
                dropDown = new ToolStripDropDown { Padding = Padding.Empty };
                dropDown.Items.Add(host);
            }
            popup.Location = Point.Empty;
            popup.Visible = true;
            dropDown.Show(this, new Point(0, Height));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && dropDown != null) dropDown.Dispose();
            base.Dispose(disposing);
        }

        private class DropButton : Control
        {
            private bool pressed;

            protected override void OnMouseDown(MouseEventArgs e) { pressed = true; Invalidate(); base.OnMouseDown(e); }

            protected override void OnMouseUp(MouseEventArgs e) { pressed = false; Invalidate(); base.OnMouseUp(e); }

            protected override void OnPaint(PaintEventArgs e)
            {
                ControlPaint.DrawComboButton(e.Graphics, ClientRectangle, pressed ? ButtonState.Pushed : ButtonState.Normal);
            }
        }
    }
}
