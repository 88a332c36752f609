// Stand-in for the DevExpress DefaultLookAndFeel and SkinManager, built on System.Windows.Forms:
// they keep the chosen skin settings; the controls here are drawn in the plain Windows Forms style.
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
        // True once EnableFormSkins has been called (forms would then draw skinned title bars).
        internal static bool AllowFormSkins { get; private set; }

        public static void EnableFormSkins() { AllowFormSkins = true; }
    }
}
