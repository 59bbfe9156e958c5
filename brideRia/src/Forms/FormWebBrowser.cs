using System.Drawing;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Shows the web page of a hardware box (its setup page); setting Url navigates.
    /// </summary>
    public class FormWebBrowser : Form
    {
        private readonly WebBrowser webBrowser = new WebBrowser { Dock = DockStyle.Fill };

        public FormWebBrowser()
        {
            Name = "FormWebBrowser";
            ClientSize = new Size(800, 600);
            Controls.Add(webBrowser);
        }

        public string Url
        {
            get { return webBrowser.Url == null ? string.Empty : webBrowser.Url.ToString(); }
            set
            {
                Text = value;
                webBrowser.Navigate(value);
            }
        }
    }
}
