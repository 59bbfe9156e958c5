/*
 * Loads the address book when the form opens, with one checkable entry for each valid line,
 * ticking those already in ActDestination. On OK it writes the ticked destinations back into
 * ActDestination.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace GarbeNex
{
    /// <summary>
    /// Picks SMS destinations from the server's address book, &lt;BinDir&gt;\MDENET_INI\SmsDestinations.txt
    /// (one "name;type;destination" a line). ActDestination holds the comma list that
    /// FormSmsMode shows; the entries in it are checked when the form opens.
    /// </summary>
    public class FormSelectSmsDestination : Form
    {
        private CheckedListBox clbDestinations = new CheckedListBox { Left = 8, Top = 8, Width = 360, Height = 240, CheckOnClick = true, Name = "clbDestinations" };
        private Button btnOk = new Button { Left = 212, Top = 256, DialogResult = DialogResult.OK, Name = "btnOk" };
        private Button btnCancel = new Button { Left = 293, Top = 256, DialogResult = DialogResult.Cancel, Name = "btnCancel" };

        public string BinDir { get; set; }
        public string ActDestination { get; set; }

        public FormSelectSmsDestination()
        {
            Text = Globals.Lang.GetMsg("FormSmsModeLblSmsDestination");
            btnOk.Text = Globals.Lang.GetMsg("btnOk");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new System.Drawing.Size(376, 288);
            Controls.AddRange(new Control[] { clbDestinations, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            // Only OK rewrites ActDestination, joining the ticked destinations with comma and
            // space, so two ticked entries give "d1, d2". Cancel leaves the incoming value as it
            // was.
            btnOk.Click += (s, e) => ActDestination = string.Join(", ", clbDestinations.CheckedItems.Cast<SmsDestination>().Select(d => d.Destination));
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Spaces are removed before splitting, so "d1, d2" becomes d1 and d2, which matches
            // the format written on OK. A null value is treated as empty.
            string[] actual = (ActDestination ?? string.Empty).Replace(" ", "").Split(',');
            string path = BinDir + "\\MDENET_INI\\SmsDestinations.txt";
            if (File.Exists(path))
            {
                // Lines are read in the system default ANSI code page.
                foreach (string line in File.ReadAllLines(path, Encoding.Default))
                {
                    string[] items = line.Split(';');
                    // Lines with fewer than three fields or a blank destination are skipped; any
                    // fields after the third are ignored.
                    if (items.Length >= 3 && !string.IsNullOrEmpty(items[2].Trim()))
                    {
                        SmsDestination destination = new SmsDestination(items[0].Trim(), items[1].Trim(), items[2].Trim());
                        // An entry is ticked only when its trimmed destination equals one of the
                        // parsed values exactly.
                        clbDestinations.Items.Add(destination, actual.Contains(destination.Destination));
                    }
                }
            }
        }
    }
}
