namespace CYSADEX.Presentation.Product.Properties
{
    using System.Drawing;
    using System.Globalization;
    using System.Resources;

    /// <summary>
    /// Strongly typed access to the icons in Resources.resx.
    /// </summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;

        private static CultureInfo resourceCulture;

        internal Resources()
        {
        }

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (ReferenceEquals(resourceMan, null))
                {
                    resourceMan = new ResourceManager("CYSADEX.Presentation.Product.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static CultureInfo Culture
        {
            get { return resourceCulture; }
            set { resourceCulture = value; }
        }

        internal static Bitmap _109_AllAnnotations_Error_16x16_72 => (Bitmap)ResourceManager.GetObject("109_AllAnnotations_Error_16x16_72", resourceCulture);

        internal static Bitmap _109_AllAnnotations_Warning_16x16_72 => (Bitmap)ResourceManager.GetObject("109_AllAnnotations_Warning_16x16_72", resourceCulture);

        internal static Bitmap info => (Bitmap)ResourceManager.GetObject("info", resourceCulture);
    }
}
