// Stand-in for the DevExpress LabelControl, built on System.Windows.Forms: a Label that sizes
// itself to its text and can show an image (Appearance.Image) beside the text.
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraEditors
{
    public class LabelControl : Label
    {
        private ImageAlignToText imageAlignToText;

        public LabelControl()
        {
            Appearance = new AppearanceObject();
            Appearance.Changed += delegate { Invalidate(); if (AutoSize) Size = GetPreferredSize(Size.Empty); };
            AutoSize = true;
        }

        public AppearanceObject Appearance { get; private set; }

        public ImageAlignToText ImageAlignToText
        {
            get { return imageAlignToText; }
            set { imageAlignToText = value; Invalidate(); }
        }

        private Image ShownImage { get { return Appearance.Options.UseImage ? Appearance.Image : null; } }

        public override Size GetPreferredSize(Size proposedSize)
        {
            Size size = TextRenderer.MeasureText(Text, Font);
            Image image = ShownImage;
            if (image != null)
                size = new Size(size.Width + image.Width + 3, System.Math.Max(size.Height, image.Height));
            return size;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Image image = ShownImage;
            if (image == null) { base.OnPaint(e); return; }
            // The image on the left, the text after it, both centred vertically.
            e.Graphics.DrawImage(image, 0, (Height - image.Height) / 2, image.Width, image.Height);
            Rectangle textArea = new Rectangle(image.Width + 3, 0, Width - image.Width - 3, Height);
            TextRenderer.DrawText(e.Graphics, Text, Font, textArea, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.SingleLine);
        }
    }
}
