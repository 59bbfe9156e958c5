using System.IO;
using System.Windows.Forms;


namespace AlraLio
{
    /// <summary>
    /// Represent a rich edit text control with RTF format as preview.
    /// </summary>
    class RtfPreview : RichTextBox, IPreview
    {

        /// <summary>
        /// Instantiate a new <code>RtfPreview</code>.
        /// </summary>
        public RtfPreview()
        {
            Multiline = true;
            ReadOnly = true;
        }

        /// <summary>
        /// Display the file on this preview.
        /// </summary>
        /// <param name="path">the rich edit text file to display.</param>
        public void Preview(string path)
        {
            // The file text is assigned as RTF markup, not as plain text.
            using (StreamReader reader = new StreamReader(path))
            {
                string content = reader.ReadToEnd();
                Rtf = content;
            }
        }

    }

}
