/*
 * Asks for a new folder name, checks it, and has Globals.SrvComm create that folder under PotPath
 * and then its DOC and IMG subfolders. The OK button carries DialogResult.OK, so the dialog closes
 * unless the click handler resets the result to None; each rejected name or failed request does so
 * and shows a message. Pressing Enter in the text box runs the same handler.
 */
namespace DncnetPlugin
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;

    public class FormCreateDir : Form
    {
        private Button btnCancel;
        private Button btnOk;
        private IContainer components = null;
        private Label lblDirName;
        private TextBox txtDirName;
        private Label txtErrorMsg;

        public FormCreateDir()
        {
            this.InitializeComponent();
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            this.txtErrorMsg.Text = string.Empty;
            // "JOB" is refused in any letter case, before the character check.
            if (this.txtDirName.Text.Equals("JOB", StringComparison.CurrentCultureIgnoreCase))
            {
                this.txtErrorMsg.Text = Globals.Lang.GetMsg("msg_65", this.txtDirName.Text);
                this.DialogResult = DialogResult.None;
            }
            else if (Regex.Match(this.txtDirName.Text, @"^([A-Za-z0-9_\-]+)$", RegexOptions.IgnoreCase).Success)
            {
                // The existence check is a local Directory.Exists on PotPath plus a backslash and
                // the name; an existing folder keeps the dialog open with msg_34.
                if (!Directory.Exists(this.PotPath + @"\" + this.txtDirName.Text))
                {
                    bool created = false;
                    string reply = string.Empty;
                    List<string> list = new List<string> {
                        this.PotPath + @"\" + this.txtDirName.Text
                    };
                    // Each request is the text "MKDIR%\t" followed by the paths joined with "%\t";
                    // with the single path here that is "MKDIR%\t" plus the full folder path.
                    created = Globals.SrvComm.SendCommand(syreTix.DbName.IcamNet, "%CLIENTCOMMAND", string.Format("MKDIR%\t" + string.Join("%\t", list)), out reply);
                    if (created)
                    {
                        list.Clear();
                        list.Add(this.PotPath + @"\" + this.txtDirName.Text + @"\DOC");
                        // DOC is requested only after the folder itself succeeded, and IMG only
                        // after DOC, so the first failure skips the later requests.
                        created = Globals.SrvComm.SendCommand(syreTix.DbName.IcamNet, "%CLIENTCOMMAND", string.Format("MKDIR%\t" + string.Join("%\t", list)), out reply);
                    }
                    if (created)
                    {
                        list.Clear();
                        list.Add(this.PotPath + @"\" + this.txtDirName.Text + @"\IMG");
                        created = Globals.SrvComm.SendCommand(syreTix.DbName.IcamNet, "%CLIENTCOMMAND", string.Format("MKDIR%\t" + string.Join("%\t", list)), out reply);
                    }
                    if (!created)
                    {
                        // reply is the answer to the last request that was sent.
                        MessageBox.Show(this, Globals.Lang.GetMsg("msg_88", this.PotPath + @"\" + this.txtDirName.Text, reply));
                        this.DialogResult = DialogResult.None;
                    }
                    else
                    {
                        // Waits half a second on success before the OK result closes the dialog.
                        System.Threading.Thread.Sleep(500);
                    }
                }
                else
                {
                    this.txtErrorMsg.Text = Globals.Lang.GetMsg("msg_34");
                    this.DialogResult = DialogResult.None;
                }
            }
            else
            {
                this.txtErrorMsg.Text = Globals.Lang.GetMsg("msg_33");
                this.DialogResult = DialogResult.None;
            }
        }

        private void txtDirName_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                // A direct call does not apply the button's DialogResult, so OK is set here before
                // the call; every failure path of the handler resets it to None.
                this.DialogResult = DialogResult.OK;
                this.btnOk_Click(this.txtDirName, new EventArgs());
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void FormCreateDir_Load(object sender, EventArgs e)
        {
            // The title is prefixed with PotName and a colon.
            this.Text = this.PotName + ": " + Globals.Lang.GetMsg("FormCreateDirTitle");
            this.btnOk.Text = Globals.Lang.GetMsg("FormCreateDirBtnOk");
            this.btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            this.lblDirName.Text = Globals.Lang.GetMsg("lblDirName");
            this.txtDirName.Focus();
        }

        private void InitializeComponent()
        {
            ComponentResourceManager manager = new ComponentResourceManager(typeof(DncnetPlugin.FormCreateDir));
            this.btnOk = new Button();
            this.btnCancel = new Button();
            this.lblDirName = new Label();
            this.txtDirName = new TextBox();
            this.txtErrorMsg = new Label();
            base.SuspendLayout();
            this.btnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnOk.DialogResult = DialogResult.OK;
            this.btnOk.Location = new Point(0xde, 0x39);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(0x4b, 0x17);
            this.btnOk.TabIndex = 3;
            this.btnOk.Text = "Ok";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new EventHandler(this.btnOk_Click);
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(0x12f, 0x39);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(0x4b, 0x17);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.lblDirName.AutoSize = true;
            this.lblDirName.Location = new Point(12, 9);
            this.lblDirName.Name = "lblDirName";
            this.lblDirName.Size = new Size(0x65, 13);
            this.lblDirName.TabIndex = 0;
            this.lblDirName.Text = "Nouveau répertoire:";
            this.txtDirName.Location = new Point(0x77, 6);
            this.txtDirName.MaxLength = 50;
            this.txtDirName.Name = "txtDirName";
            this.txtDirName.Size = new Size(0x103, 20);
            this.txtDirName.TabIndex = 1;
            this.txtDirName.KeyDown += new KeyEventHandler(this.txtDirName_KeyDown);
            this.txtErrorMsg.AutoSize = true;
            this.txtErrorMsg.ForeColor = Color.Red;
            this.txtErrorMsg.Location = new Point(12, 0x23);
            this.txtErrorMsg.Name = "txtErrorMsg";
            this.txtErrorMsg.Size = new Size(0, 13);
            this.txtErrorMsg.TabIndex = 2;
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.CancelButton = this.btnCancel;
            base.ClientSize = new Size(390, 0x5c);
            base.Controls.Add(this.txtErrorMsg);
            base.Controls.Add(this.txtDirName);
            base.Controls.Add(this.lblDirName);
            base.Controls.Add(this.btnCancel);
            base.Controls.Add(this.btnOk);
            base.Icon = (Icon)manager.GetObject("$this.Icon");
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "FormCreateDir";
            this.Text = "FormCreateDir";
            base.Load += new EventHandler(this.FormCreateDir_Load);
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        public string PotName { get; set; }

        /// <summary>
        /// Base folder for the new directory, joined with a backslash; it must be set before OK is
        /// pressed.
        /// </summary>
        public string PotPath { get; set; }
    }
}
