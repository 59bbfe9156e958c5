/*
 * Exposes the embedded bitmap "help" through a resource manager created on first use and reused
 * afterwards.
 */
namespace syreTix.Properties
{
    using System.Drawing;
    using System.Resources;

    /// <summary>
    /// Strongly typed access to the images of Resources.resx.
    /// </summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("syreTix.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static Bitmap help
        {
            // Looked up by name on each read and cast to Bitmap, so the name must match the
            // resource entry.
            get { return (Bitmap)ResourceManager.GetObject("help"); }
        }
    }
}
