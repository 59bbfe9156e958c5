/*
 * Read-only rich text box that shows the whole file as text. StreamReader picks the encoding from
 * a byte order mark, falling back to UTF-8, and the using block closes the file once it has been
 * read.
 */
using System.Windows.Forms;
using System.IO;

namespace AlraLio
{
    public class TextPreview : RichTextBox, IPreview
    {
        public TextPreview()
        {
            this.Multiline = true;
            this.ReadOnly = true;
        }
        public void Preview(string path)
        {
            using (StreamReader streamReader = new StreamReader(path))
            {
                string contents = streamReader.ReadToEnd();
                this.Text = contents;
            }
        }
    }
}
