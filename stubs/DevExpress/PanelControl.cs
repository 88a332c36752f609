// Stand-in for the DevExpress PanelControl and GroupControl, built on System.Windows.Forms:
// a Panel with a thin border, and a Panel with a caption bar (at the top or bottom) above its controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public class PanelControl : Panel, ISupportInitialize
    {
        private BorderStyles borderStyle;

        public PanelControl()
        {
            SetStyle(ControlStyles.ResizeRedraw, true);
            UpdatePadding();
        }

        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; UpdatePadding(); Invalidate(); }
        }

        protected bool HasBorder { get { return borderStyle != BorderStyles.NoBorder; } }

        // Docked child controls sit inside the border (and inside a group's caption bar).
        protected virtual void UpdatePadding()
        {
            Padding = new Padding(HasBorder ? 2 : 0);
        }

        public void BeginInit() { SuspendLayout(); }

        public void EndInit() { ResumeLayout(false); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (HasBorder)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }
    }

    public class GroupControl : PanelControl
    {
        /// <summary>
        /// The caption height is fixed at 19 pixels here whatever the font, while DevExpress
        /// derives it from the skin and the caption font.
        /// </summary>
        private const int CaptionHeight = 19;
        private Locations captionLocation;

        public GroupControl()
        {
            AppearanceCaption = new AppearanceObject();
            AppearanceCaption.Changed += delegate { Invalidate(); };
        }

        public AppearanceObject AppearanceCaption { get; private set; }

        public Locations CaptionLocation
        {
            get { return captionLocation; }
            set { captionLocation = value; UpdatePadding(); Invalidate(); }
        }

        private bool CaptionAtBottom { get { return captionLocation == Locations.Bottom; } }

        protected override void UpdatePadding()
        {
            // Only Bottom moves the caption; in this stub Left and Right are drawn at the top like
            // Top, while DevExpress shows them as a vertical caption on that side.
            Padding = CaptionAtBottom ? new Padding(2, 2, 2, CaptionHeight + 1) : new Padding(2, CaptionHeight + 1, 2, 2);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Rectangle caption = CaptionAtBottom
                ? new Rectangle(0, Height - CaptionHeight, Width, CaptionHeight)
                : new Rectangle(0, 0, Width, CaptionHeight);
            using (Brush back = new SolidBrush(SystemColors.ControlLight))
                e.Graphics.FillRectangle(back, caption);
            ControlPaint.DrawBorder(e.Graphics, caption, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine;
            if (AppearanceCaption.Options.UseTextOptions && AppearanceCaption.TextOptions.HAlignment == HorzAlignment.Center)
                flags |= TextFormatFlags.HorizontalCenter;
            caption.Inflate(-4, 0);
            using (Font bold = new Font(Font, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, Text, bold, caption, Enabled ? SystemColors.ControlText : SystemColors.GrayText, flags);
        }
    }
}
