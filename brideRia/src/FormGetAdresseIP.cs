/* ----------------------------------------------------------
 * Module FormGetAdresseIP : Get or defines the local IP Address
 * ----------------------------------------------------------
 * Description : Form to get the local iP Address
 */
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using System;
using System.Collections.Generic;

namespace brideRia
{
    /// <summary>
    /// Form to get or defines the local iP Address
    /// </summary>
    public partial class FormGetAdresseIP : Form
    {
        private string fIpAdr;

        public string IpAdr { get { return fIpAdr;}}

        public FormGetAdresseIP() {
            InitializeComponent();
            Globals.SetContainerLanguage(this);

            // The box starts from the saved setting, overriding the designer's checked default.
            cbHideMessage.Checked= Globals.AppParams.HideIpConf;
            fIpAdr = "";
         }

        #region Ui Events
        private void btnOk_Click(object sender, EventArgs e)
        {
            fIpAdr = (string)lbAddresses.SelectedItem;
            Close();
        }

        private void cbShowMessage_Click(object sender, EventArgs e)
        {
            Globals.AppParams.HideIpConf= cbHideMessage.Checked;
        }

        private void lbAddresses_DoubleClick(object sender, EventArgs e)
        {
            fIpAdr = (string)lbAddresses.SelectedItem;
            Close();
        }

        private void lbAddresses_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                fIpAdr = (string)lbAddresses.SelectedItem;
                Close();
            }
        }
        #endregion
        
        /// <summary>
        /// Display a message box to get or verify the local Ip Address
        /// </summary>
        /// <param name="Show">True to force the form to be shown, false to open it just if needed</param>
        /// <param name="ipToCheck">The ip address in the application parameters (for verification)</param>
        /// <returns>The selected local IP address</returns>
        public string GetIPAddress(bool Show, string ipToCheck)
        {
            List<string> addresses = new List<string>();
            // Only IPv4 addresses are offered; IPv6 entries from the host lookup are dropped.
            foreach (IPAddress ip in Dns.GetHostAddresses(Dns.GetHostName()))
            {
                if (ip.AddressFamily == AddressFamily.InterNetwork)
                {
                    addresses.Add(ip.ToString());
                }
            }

            // Shown when forced, or when several IPv4 addresses exist and the hide box is
            // unchecked.
            if ((addresses.Count > 1 && !cbHideMessage.Checked) | (Show))
            {
                foreach (string s in addresses)
                {
                    lbAddresses.Items.Add(s);
                }
                if (lbAddresses.Items.Count > 0) lbAddresses.SelectedIndex = 0;
                // The first address is preselected and stays the result unless the user picks
                // another.
                fIpAdr = (string)lbAddresses.SelectedItem;
                ShowDialog();
                return fIpAdr;

            }
            else if (addresses.Count == 1)
            {
                fIpAdr = addresses[0];
                return fIpAdr;
            }
            else
            {
                // Reached with several addresses and the dialog hidden: the saved address is kept
                // only if it is still one of the local ones.
                bool ckeckOk = false;

                for (int i = 0; !ckeckOk && i < addresses.Count; i++)
                {
                    ckeckOk = (ipToCheck == addresses[i]);
                }

                if (ckeckOk)
                {
                    return ipToCheck;
                }
                else
                {
                    // Forcing Show always takes the first branch, so this recursion goes one level
                    // deep.
                    return GetIPAddress(true, "");
                }
            }
        }

    }
}
