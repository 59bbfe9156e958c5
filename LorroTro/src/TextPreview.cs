/*
 * Shows a file's raw text in a read-only multiline rich text box; the whole file is read into
 * memory at once.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace LorroTro
{
    public class TextPreview : RichTextBox, IPreview
    {
        public TextPreview()
            : base()
        {
            this.Multiline = true;
            this.ReadOnly = true;
        }

        public void Preview(String path)
        {
            using (StreamReader sr = new StreamReader(path))
            {
                string strContent = sr.ReadToEnd();
                this.Text = strContent;
            }
        }
    }
}
