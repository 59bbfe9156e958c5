/*
 * Serves images embedded in the assembly as typed Bitmap properties, each looked up by name
 * through one ResourceManager that is created on first use and shared by every getter.
 */
namespace TmsnetPlugin.Properties
{
    using System.Drawing;
    using System.Resources;

    /// <summary>
    /// Images of Resources.resx (the view module buttons are read by name).
    /// </summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("TmsnetPlugin.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        internal static Bitmap tmsCO
        {
            // GetObject returns null when no resource has this name, and casting null to Bitmap
            // gives null rather than throwing.
            get { return (Bitmap)ResourceManager.GetObject("tmsCO"); }
        }

        internal static Bitmap arrow_refresh
        {
            get { return (Bitmap)ResourceManager.GetObject("arrow_refresh"); }
        }
    }
}
