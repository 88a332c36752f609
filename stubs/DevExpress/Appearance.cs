// Stand-in for the DevExpress appearance types (DevExpress.Utils), built on System.Windows.Forms:
// the font, colours, image and caption alignment a control is drawn with.
using System;
using System.Drawing;

namespace DevExpress.Utils
{
    /// <summary>
    /// Only Default and Center exist in this stub; DevExpress's HorzAlignment also has Near and
    /// Far.
    /// </summary>
    public enum HorzAlignment { Default, Center }

    public enum Locations { Default, Bottom }

    public class AppearanceObject
    {
        private Font font;
        private Color backColor = Color.Empty;
        private Image image;

        public AppearanceObject()
        {
            Options = new AppearanceOptions(this);
            TextOptions = new TextOptions(this);
        }

        // Raised whenever a value or option changes, so the owning control can redraw itself.
        internal event EventHandler Changed;

        internal void OnChanged()
        {
            if (Changed != null) Changed(this, EventArgs.Empty);
        }

        public AppearanceOptions Options { get; private set; }
        public TextOptions TextOptions { get; private set; }
        /// <summary>
        /// Setting Font here leaves Options.UseFont unchanged; DevExpress turns on the matching Use
        /// option when an appearance value is set.
        /// </summary>
        public Font Font { get { return font; } set { font = value; OnChanged(); } }
        public Color BackColor { get { return backColor; } set { backColor = value; OnChanged(); } }
        public Image Image { get { return image; } set { image = value; OnChanged(); } }
    }

    public class AppearanceOptions
    {
        private readonly AppearanceObject owner;
        private bool useFont, useBackColor, useImage, useTextOptions;

        internal AppearanceOptions(AppearanceObject owner) { this.owner = owner; }

        public bool UseFont { get { return useFont; } set { useFont = value; owner.OnChanged(); } }
        public bool UseBackColor { get { return useBackColor; } set { useBackColor = value; owner.OnChanged(); } }
        public bool UseImage { get { return useImage; } set { useImage = value; owner.OnChanged(); } }
        public bool UseTextOptions { get { return useTextOptions; } set { useTextOptions = value; owner.OnChanged(); } }
    }

    public class TextOptions
    {
        private readonly AppearanceObject owner;
        private HorzAlignment hAlignment;

        internal TextOptions(AppearanceObject owner) { this.owner = owner; }

        public HorzAlignment HAlignment { get { return hAlignment; } set { hAlignment = value; owner.OnChanged(); } }
    }
}
