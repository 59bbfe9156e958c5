using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// About box: program name, version, copyright, the syreTix version and one line per
    /// available plugin.
    /// </summary>
    public class FormAbout : Form
    {
        public FormAbout(string version, List<string> pluginInfos, string syreTixVersion)
        {
            Name = "FormAbout";
            Text = Application.ProductName;
            Assembly assem = Assembly.GetExecutingAssembly();
            var copyright = (AssemblyCopyrightAttribute)assem.GetCustomAttributes(typeof(AssemblyCopyrightAttribute), false)[0];
            ListBox lbInfos = new ListBox { Name = "lbInfos", Dock = DockStyle.Fill, IntegralHeight = false };
            lbInfos.Items.Add(string.Format("{0} {1}", Application.ProductName, version));
            lbInfos.Items.Add(copyright.Copyright);
            lbInfos.Items.Add(string.Format("syreTix {0}", syreTixVersion));
            lbInfos.Items.AddRange(pluginInfos.ToArray());
            Button btnOk = new Button { Name = "btnOk", Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
            // Fill is added before Bottom because docking lays out the later-added control first,
            // which leaves the list box the space above the button.
            Controls.Add(lbInfos);
            Controls.Add(btnOk);
            AcceptButton = btnOk;
            ClientSize = new Size(420, 240);
            StartPosition = FormStartPosition.CenterParent;
            Globals.SetContainerLanguage(this);
        }
    }
}
