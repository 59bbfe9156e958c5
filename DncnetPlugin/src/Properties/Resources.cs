/*
 * Gives typed access to the bitmaps of Resources.resx. Each property looks up its own key through
 * one shared ResourceManager and casts the result to Bitmap. The manager is built on first use.
 */
namespace DncnetPlugin.Properties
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
                // Built once and then reused. The base name must match the embedded resource name,
                // or no lookup can find its images.
                if (resourceMan == null)
                    resourceMan = new ResourceManager("DncnetPlugin.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static Bitmap TreeViewIco
        {
            // Each key must match its resx entry exactly. An unknown key yields null, not an
            // exception.
            get { return (Bitmap)ResourceManager.GetObject("TreeViewIco"); }
        }

        internal static Bitmap ListView
        {
            get { return (Bitmap)ResourceManager.GetObject("ListView"); }
        }

        internal static Bitmap history
        {
            get { return (Bitmap)ResourceManager.GetObject("history"); }
        }

        internal static Bitmap database
        {
            get { return (Bitmap)ResourceManager.GetObject("database"); }
        }

        internal static Bitmap arrow_refresh
        {
            get { return (Bitmap)ResourceManager.GetObject("arrow_refresh"); }
        }
    }
}
