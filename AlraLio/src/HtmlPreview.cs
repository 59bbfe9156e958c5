/*
 * Shows a file by setting the browser's Url to it; the path must form a valid absolute Uri.
 */
using System;

namespace AlraLio
{
    public class HtmlPreview : System.Windows.Forms.WebBrowser, IPreview
    {
        public void Preview(string path)
        {
            Url = new Uri(path);
        }
    }
}
