/*
 * Serves the embedded images through one ResourceManager created on first use; each Bitmap
 * property looks up its entry by name and casts the result.
 */
namespace AlraLio.Properties
{
    using System.Drawing;
    using System.Resources;

    /// <summary>
    /// Strongly typed access to the images of Resources.resx (filter menu icons, trash column).
    /// </summary>
    internal class Resources
    {
        /// <summary>
        /// Null until the ResourceManager getter first runs, then reused by every image lookup.
        /// </summary>
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager
        {
            get
            {
                // The base name must match the embedded resource's full name, or lookups throw
                // MissingManifestResourceException.
                if (resourceMan == null)
                    resourceMan = new ResourceManager("AlraLio.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        /// <summary>
        /// Each access looks the image up again; a name absent from the resources gives null.
        /// </summary>
        internal static Bitmap filter_note_system_on { get { return (Bitmap)ResourceManager.GetObject("filter_note_system_on"); } }
        internal static Bitmap filter_note_station_on { get { return (Bitmap)ResourceManager.GetObject("filter_note_station_on"); } }
        internal static Bitmap filter_note_logbook_on { get { return (Bitmap)ResourceManager.GetObject("filter_note_logbook_on"); } }
        internal static Bitmap filter_note_alarm_on { get { return (Bitmap)ResourceManager.GetObject("filter_note_alarm_on"); } }
        internal static Bitmap trash { get { return (Bitmap)ResourceManager.GetObject("trash"); } }
    }
}
