/*
 * Asks the user to confirm a state change, and can also ask for a user name and a password. The
 * caller sets Title, ColorState, ImageState, UserName and StateChangeMoreInfoLine before showing
 * the form, because Load reads them. Load applies the title, colour and image, then passes the
 * info line to Initialize, which shows the user and password fields it asks for. Ok keeps the
 * dialog open while a shown user field is empty or the password does not match. Otherwise UserName
 * holds the chosen name for the caller to read back.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;

namespace GarbeNex
{
	public partial class FormTEMConfirm : Form
	{
		/// <summary>
		/// Expected password, already upper-cased. Only a PASSWORD entry sets it, and only
		/// btnOk_Click reads it.
		/// </summary>
		private string wantedPassword;

		private string fTitle = string.Empty;

		private string fUserName = string.Empty;

		private string fStateChangeMoreInfoLine = string.Empty;

		private Color fColorState;

		private Image fImageState;

		private IContainer components;

		private TextBox txtPassword;

		private Button btnOk;

		private Button btnCancel;

		private ComboBox cboUser;

		private Label lblUser;

		private PictureBox pictureBox1;

		private Panel panel1;

		private TextBox txtUser;

		private Label lblPassword;

		public string Title
		{
			set
			{
				this.fTitle = value;
			}
		}

		public Color ColorState
		{
			set
			{
				this.fColorState = value;
			}
		}

		public Image ImageState
		{
			set
			{
				this.fImageState = value;
			}
		}

		public string UserName
		{
			get
			{
				return this.fUserName;
			}
			set
			{
				this.fUserName = value;
			}
		}

		public string StateChangeMoreInfoLine
		{
			set
			{
				this.fStateChangeMoreInfoLine = value;
			}
		}

		public FormTEMConfirm()
		{
			this.InitializeComponent();
			// Forces typed user names to upper case.
			this.txtUser.CharacterCasing = CharacterCasing.Upper;
			// Translate sets a caption here, but Load later replaces it with fTitle.
			this.Translate();
		}

		private void FormTEMConfirm_Load(object sender, EventArgs e)
		{
			this.Text = this.fTitle;
			this.panel1.BackColor = this.fColorState;
			this.pictureBox1.Image = this.fImageState;
			// The info line holds comma-separated entries, and Initialize parses each one.
			string[] array = this.fStateChangeMoreInfoLine.Split(new char[]
			{
				','
			});
			this.Initialize(array);
		}

		private void btnOk_Click(object sender, EventArgs e)
		{
			// btnOk has DialogResult OK, so the dialog closes unless a check below resets it to
			// None. When both user fields qualify, the combo wins over the text box.
			if (this.cboUser.Visible && this.cboUser.SelectedIndex >= 0)
			{
				this.UserName = (string)this.cboUser.SelectedItem;
			}
			else if (this.txtUser.Visible && !string.IsNullOrEmpty(this.txtUser.Text))
			{
				this.UserName = this.txtUser.Text;
			}
			else if (this.cboUser.Visible || this.txtUser.Visible)
			{
				// A user field is shown but left empty, so the dialog stays open.
				base.DialogResult = DialogResult.None;
			}
			// Both sides are upper case, so the match ignores case: typing abc matches an option
			// of ABC.
			if (this.txtPassword.Visible && !this.txtPassword.Text.ToUpper().Equals(this.wantedPassword))
			{
				base.DialogResult = DialogResult.None;
			}
		}

		private void Initialize(string[] infos)
		{
			for (int i = 0; i < infos.Length; i++)
			{
				// Each entry has the form KEY\value\options, and the value must be non-empty or
				// the entry is skipped. Example: USER\x\A;B gives key USER and options A;B.
				string[] parts = infos[i].Split(new char[]
				{
					'\\'
				});
				string key = (parts.Length != 0) ? parts[0].ToUpper() : string.Empty;
				string value = (parts.Length > 1) ? parts[1] : string.Empty;
				string options = (parts.Length > 2) ? parts[2].ToUpper() : string.Empty;
				if (!string.IsNullOrEmpty(key) && !string.IsNullOrEmpty(value))
				{
					string[] names = options.Split(new char[]
					{
						';'
					});
					if (key == "USER")
					{
						this.lblUser.Visible = true;
						List<string> fileUsers = new List<string>();
						// Extra names come from users.txt under the server's bin directory, one
						// per line. Each line is trimmed and blank lines are skipped. A read error
						// is swallowed, so the names read before it are kept.
						if (File.Exists(Globals.CurrentServer.BinDir + "\\MDENET_INI\\users.txt"))
						{
							try
							{
								StreamReader streamReader = new StreamReader(File.Open(Globals.CurrentServer.BinDir + "\\MDENET_INI\\users.txt", FileMode.Open), System.Text.Encoding.GetEncoding("iso-8859-15"));
								while (!streamReader.EndOfStream)
								{
									string item = streamReader.ReadLine();
									if (item.Trim() != "")
									{
										fileUsers.Add(item.Trim());
									}
								}
								streamReader.Close();
							}
							catch
							{
							}
						}
						if (fileUsers.Count > 0)
						{
							// Option names come first and file names after them. With options A;B
							// and a file holding C, the list is A, B, C.
							string[] allNames = new string[names.Length + fileUsers.Count];
							for (int j = 0; j < names.Length; j++)
							{
								allNames[j] = names[j];
							}
							for (int k = 0; k < fileUsers.Count; k++)
							{
								allNames[k + names.Length] = fileUsers.ElementAt(k);
							}
							names = allNames;
						}
						// Two or more names give a combo. A single name gives a free text box, and
						// so does an empty option list, which splits to one empty string.
						if (names.Length > 1)
						{
							this.cboUser.Visible = true;
							int comboIndex = -1;
							for (int l = 0; l < names.Length; l++)
							{
								if (names[l] != "")
								{
									this.cboUser.Items.Add(names[l]);
									comboIndex++;
									// Only the first case-insensitive match to the current user is
									// selected. comboIndex counts only the non-empty names added, so it
									// stays equal to the combo index.
									if (this.cboUser.SelectedIndex == -1 && names[l].Equals(this.fUserName, StringComparison.CurrentCultureIgnoreCase))
									{
										this.cboUser.SelectedIndex = comboIndex;
									}
								}
							}
							// A current user missing from the list is appended and selected, so it
							// stays the default.
							if (this.cboUser.SelectedIndex == -1 && !string.IsNullOrEmpty(this.fUserName))
							{
								this.cboUser.Items.Add(this.fUserName);
								this.cboUser.SelectedIndex = this.cboUser.Items.Count - 1;
							}
							this.cboUser.Tag = this.cboUser.Text;
						}
						else
						{
							this.txtUser.Visible = true;
							// With no options, the text box starts with the current user name.
							if (string.IsNullOrEmpty(options) && this.fUserName != null)
							{
								options = this.fUserName;
							}
							this.txtUser.Text = options;
						}
					}
					else if (key == "PASSWORD")
					{
						this.lblPassword.Visible = true;
						this.txtPassword.Visible = true;
						// The options are upper-cased during parsing, to match the upper-cased
						// input in btnOk_Click.
						this.wantedPassword = options;
					}
				}
			}
		}

		private void Translate()
		{
			this.Text = Globals.Lang.GetMsg("FormTEMConfirm");
			this.btnOk.Text = Globals.Lang.GetMsg("btnOk");
			this.btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
		}
	}
}
