/*
 * Shows an HTML file by pointing the embedded web browser straight at its path.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Word;

namespace LorroTro
{
    public class HtmlPreview : WebBrowser, IPreview
    {
        public void Preview(String path)
        {
            this.Url = new System.Uri(path);
        }
    }
}
