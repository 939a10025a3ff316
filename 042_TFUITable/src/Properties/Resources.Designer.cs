namespace TFUITable.Properties
{
    /// <summary>The toolbar images of ucTableManager (Properties/Resources.resx).</summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;
        private static System.Globalization.CultureInfo resourceCulture;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new System.Resources.ResourceManager("TFUITable.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static System.Drawing.Bitmap Tick
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Tick", resourceCulture); }
        }

        internal static System.Drawing.Bitmap Xpsp2res_065
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Xpsp2res_065", resourceCulture); }
        }

        internal static System.Drawing.Bitmap xl
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("xl", resourceCulture); }
        }

        internal static System.Drawing.Bitmap Explorer_003
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Explorer_003", resourceCulture); }
        }

        internal static System.Drawing.Bitmap Shell32_023
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("Shell32_023", resourceCulture); }
        }

        internal static System.Drawing.Bitmap ZoomHS
        {
            get { return (System.Drawing.Bitmap)ResourceManager.GetObject("ZoomHS", resourceCulture); }
        }
    }
}
