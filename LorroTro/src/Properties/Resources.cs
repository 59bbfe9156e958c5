/*
 * Serves the plugin's bitmaps from an embedded resource set through one lazily created
 * ResourceManager. Each image property looks up its own name with GetObject and casts the result
 * to Bitmap.
 */
namespace LorroTro.Properties
{
    using System.Drawing;
    using System.Resources;

    /// <summary>
    /// The images of the plugin (LorroTro.Properties.Resources.resources).
    /// </summary>
    internal class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    // Built on first access and reused afterwards; the base name must match the
                    // embedded resource's name, and the lookup searches this class's own assembly.
                    resourceMan = new ResourceManager("LorroTro.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        /// <summary>
        /// GetObject returns null when no entry has the given name, so a missing image yields a
        /// null Bitmap rather than an exception.
        /// </summary>
        internal static Bitmap MaintenanceMap { get { return (Bitmap)ResourceManager.GetObject("MaintenanceMap"); } }
        internal static Bitmap MaintenanceProcedure { get { return (Bitmap)ResourceManager.GetObject("MaintenanceProcedure"); } }
        internal static Bitmap MaintenanceOperation { get { return (Bitmap)ResourceManager.GetObject("MaintenanceOperation"); } }
        internal static Bitmap preventive_maintenance { get { return (Bitmap)ResourceManager.GetObject("preventive_maintenance"); } }
        internal static Bitmap predictive_maintenance { get { return (Bitmap)ResourceManager.GetObject("predictive_maintenance"); } }
        internal static Bitmap alert { get { return (Bitmap)ResourceManager.GetObject("alert"); } }
        internal static Bitmap button_ok { get { return (Bitmap)ResourceManager.GetObject("button_ok"); } }
        internal static Bitmap button_cancel { get { return (Bitmap)ResourceManager.GetObject("button_cancel"); } }
    }
}
