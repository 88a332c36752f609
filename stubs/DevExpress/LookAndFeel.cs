// Stand-in for the DevExpress DefaultLookAndFeel and SkinManager, built on System.Windows.Forms:
// DefaultLookAndFeel keeps the chosen skin name; the controls here are drawn in the plain Windows Forms style.
using System.ComponentModel;

namespace DevExpress.LookAndFeel
{
    public class UserLookAndFeel
    {
        public string SkinName { get; set; }
    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel(IContainer container)
        {
            LookAndFeel = new UserLookAndFeel();
            container.Add(this);
        }

        public UserLookAndFeel LookAndFeel { get; private set; }
    }
}

namespace DevExpress.Skins
{
    public static class SkinManager
    {
        // Forms here keep the plain Windows Forms title bar, so there is nothing to switch on.
        public static void EnableFormSkins() { }
    }
}
