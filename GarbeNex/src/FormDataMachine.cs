using System;
using System.Drawing;
using System.Windows.Forms;
using System.Text;
using System.Collections.Generic;
using brideRia;

#pragma warning disable 1591

namespace GarbeNex {
	/// <summary>
	/// Popup with one machine's current status. It uses the configured token lines when there are
	/// any, otherwise a fixed layout of 11 labelled rows. Clicking anywhere on it closes it.
	/// </summary>
	public class FormDataMachine : Form {
		private Machine machine;
		private Point location;

		private System.Windows.Forms.Label lLabels;
		private System.Windows.Forms.Label lData;
		private System.Windows.Forms.Button btnClose;
		private System.ComponentModel.IContainer components = null;

		public FormDataMachine(Machine aMachine, Point aLocation) {
			InitializeComponent();
			machine = aMachine;
			location = aLocation;
			btnClose.Text = Globals.Lang.GetMsg("btnClose");
		}

		private string GetContent(int state) {
			List<string> lines = new List<string>();
			// Splits at the first run of spaces into at most two parts: a cause code, then the
			// rest as cause text. For example, "12 Tool change" gives "12" and "Tool change". An
			// empty field gives no parts, so both cause tokens append nothing.
			string[] parts = machine.StatusLog[7].Split(" ".ToCharArray(), 2, StringSplitOptions.RemoveEmptyEntries); // Séparation cause
			//All article labels
			int articleLblCount = machine.Server.SrvParams.ArticlePartLabels.Count;
			// The count caps the number of parts, so the last part keeps any further separators.
			// With 3 labels and "|", "A|B|C|D" gives "A", "B" and "C|D". With no labels the count
			// is 1, so the whole field stays one part. Every character of the separator string
			// splits on its own.
			string[] articleParts = machine.StatusLog[3].Split(machine.Server.SrvParams.ArticleLineSeparator.ToCharArray(), articleLblCount > 0 ? articleLblCount : 1); 

			// Loaded at most once per call, and only if a data4715 token is present.
			bool data4715Loaded = false;
			foreach (List<Token> listToken in machine.Server.SrvParams.TokenListLines) {
				StringBuilder sb = new StringBuilder();
				foreach (Token token in listToken) {
					switch (token.Name) {
						case "whitespace":
							sb.Append(" ");
							break;
						case "newline":
							sb.Append(Environment.NewLine);
							break;
						case "text":
							sb.Append(token.Value);
							break;
						case "statuslog":
							// An index beyond the status log appends nothing instead of throwing.
							if (machine.StatusLog.Length > token.Index) {
								// These fields hold seconds. The raw value is shown with the
								// converted time in brackets after it.
								if (token.Index == 34 || token.Index == 10 || token.Index == 11 || token.Index == 31 || token.Index == 36 || token.Index == 37) {
									//Time value to hh:mm:ss
									string secondTime = MdeNetUtils.ConvertSecondToHourMinSec(machine.StatusLog[token.Index]);
									string val = machine.StatusLog[token.Index] + " (" + secondTime + ")";
									sb.Append(val);
								} else {
									sb.Append(machine.StatusLog[token.Index]);
								}
							}
							break;
						case "data4715":
							if (!data4715Loaded) {
								machine.GetDatas4715();
								data4715Loaded = true;
							}
							sb.Append(machine.Datas4715[token.Index]);
							break;
						case "articlepart":
							string part = (token.Index < articleParts.Length) ? articleParts[token.Index] : string.Empty;
							sb.Append(part);
							break;
						case "machinename":
							sb.Append(machine.Name); 
							break;
						case "dncdescription":
							sb.Append(machine.DncDescription); 
							break;
						case "statuscode":
							sb.Append(state); 
							break; 
						case "statustext":
							sb.Append(machine.Server.SrvParams.GetCodeMde(state)); 
							break;
						case "causecode":
							sb.Append((parts.Length >= 1) ? parts[0] : string.Empty); 
							break; 
						case "causetext":
							sb.Append((parts.Length > 1) ? parts[1] : string.Empty); 
							break;
					}
				}
				// Gives one entry per token list. A list with "newline" tokens spans several
				// display lines, and every entry gets a trailing newline below.
				lines.Add(sb.ToString());
			}
			StringBuilder text = new StringBuilder();
			foreach (string line in lines) {
				text.Append(string.Format("{0}{1}", line, Environment.NewLine));
			}
			return text.ToString();
		}

		private void FormDataMachine_Load(object sender, System.EventArgs e) {
			string[] dataInfosVal = new string[11];
			string[] dataInfosLbl = new string[11];
			StringBuilder sbLabel = new StringBuilder();
			machine.GetStatusLog(false, false);

			int mode;
			int state;
			// A failed parse leaves 0, so non-numeric fields count as mode or state 0.
			int.TryParse(machine.StatusLog[0], out mode);
			int.TryParse(machine.StatusLog[1], out state);
			// In mode 2, state 5 is shown as state 1 when character 11 of field 17 is "1". The
			// field needs at least 12 characters for this check.
			if (mode == 2 && state == 5) {
				int bitMic = 0;
				if (machine.StatusLog.Length > 17 && !string.IsNullOrEmpty(machine.StatusLog[17]) && machine.StatusLog[17].Length >= 12) {
					int.TryParse(machine.StatusLog[17].Substring(10, 1), out bitMic);
				}
				if (bitMic == 1)
					state = 1;
			}

			try {
				if (machine.Server.SrvParams.TokenListLines.Count > 0) {
					//Labels
					for (int i = 1; i <= machine.Server.SrvParams.TokenListLines.Count; i++) {
						// Labels pair with token lines by index, so LabelLines needs at least as
						// many entries. There is no newline after the last label.
						sbLabel.Append(machine.Server.SrvParams.LabelLines[i - 1]);
						if (i != machine.Server.SrvParams.TokenListLines.Count) {
							sbLabel.Append(Environment.NewLine);
						}
					}
					lLabels.Text = sbLabel.ToString();
					//Values
					dataInfosVal[0] = GetContent(state);
				} else {
					dataInfosLbl[0] = Globals.Lang.GetMsg("label_5");
					dataInfosLbl[1] = Globals.Lang.GetMsg("label_6");
					dataInfosLbl[2] = Globals.Lang.GetMsg("label_7");
					dataInfosLbl[3] = Globals.Lang.GetMsg("label_8");
					dataInfosLbl[4] = Globals.Lang.GetMsg("label_9");
					dataInfosLbl[5] = Globals.Lang.GetMsg("label_10");
					dataInfosLbl[6] = Globals.Lang.GetMsg("label_11");
					dataInfosLbl[7] = Globals.Lang.GetMsg("label_12");
					dataInfosLbl[8] = Globals.Lang.GetMsg("label_13");
					dataInfosLbl[9] = Globals.Lang.GetMsg("label_14");
					dataInfosLbl[10] = Globals.Lang.GetMsg("label_15");
					// Labels and values share the same 11 row positions. Values are filled out of
					// order, but the array index sets the row. An exception inside this try leaves
					// later entries null, which show as empty rows.
					sbLabel.AppendFormat("{0}\r\n{1}\r\n{2}\r\n{3}\r\n{4}\r\n{5}\r\n{6}\r\n{7}\r\n{8}\r\n{9}\r\n{10}", dataInfosLbl);
					lLabels.Text = sbLabel.ToString();

					string jobProgram = string.Empty;
					string normTime = string.Empty;
					string normChange = string.Empty;
					string executionType = string.Empty;
					if (machine.StatusLog.Length > 30) {
						jobProgram = (machine.StatusLog.Length > 34) ? machine.StatusLog[34] : string.Empty;
						normTime = machine.StatusLog[30];
						normChange = (machine.StatusLog.Length > 33) ? machine.StatusLog[33] : string.Empty;
						executionType = (machine.StatusLog.Length > 35) ? machine.StatusLog[35] : string.Empty;
					}
					dataInfosVal[0] = machine.Name;
					dataInfosVal[1] = machine.Server.SrvParams.GetCodeMde(state);
					dataInfosVal[3] = machine.StatusLog[2];
					dataInfosVal[4] = machine.StatusLog[3];
					dataInfosVal[2] = machine.StatusLog[7];
					dataInfosVal[6] = machine.StatusLog[8];
					dataInfosVal[5] = machine.StatusLog[10] + " / " + jobProgram;
					dataInfosVal[10] = machine.StatusLog[17];
					dataInfosVal[8] = normTime + " / " + machine.StatusLog[4] + "-" + machine.StatusLog[5];
					dataInfosVal[9] = normChange;
					dataInfosVal[7] = executionType;
				}
			}
			catch { //En cas d'erreur ...
			}
			//Display value
			if (machine.Server.SrvParams.TokenListLines.Count > 0) {
				lData.Text = dataInfosVal[0];
			} else {
				StringBuilder sbVal = new StringBuilder();
				sbVal.AppendFormat("{0}\r\n{1}\r\n{2}\r\n{3}\r\n{4}\r\n{5}\r\n{6}\r\n{7}\r\n{8}\r\n{9}\r\n{10}", dataInfosVal);
				lData.Text = sbVal.ToString();
			}
			//Adjust layout
			lData.Left = lLabels.Width + 20;
			this.Height = lLabels.Height + btnClose.Height + 30;
			this.Width = lLabels.Width + lData.Width + 35;
			SetLocation();
		}

		private void SetLocation() {
			// Flips the popup above or left of the anchor point when it would come within 10 px of
			// the primary screen's edge.
			if (location.Y + this.Height + 10 > Screen.PrimaryScreen.Bounds.Height) {
				location.Y -= this.Height;
			}
			if (location.X + this.Width + 10 > Screen.PrimaryScreen.Bounds.Width) {
				location.X -= this.Width;
			}
			this.Location = location;
		}

		private void FormDataMachine_Click(object sender, System.EventArgs e) {
			this.Close();
		}

		private void btnClose_Click(object sender, EventArgs e) {
			this.Close();
		}

		/// <summary>
		/// Escape closes the form only while the button has focus.
		/// </summary>
		private void btnClose_KeyDown(object sender, KeyEventArgs e) {
			if (e.KeyCode == Keys.Escape)
				this.Close();
		}

		private void FormDataMachine_Shown(object sender, EventArgs e) {
		}

		#region Windows Form Designer generated code

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.lLabels = new System.Windows.Forms.Label();
			this.lData = new System.Windows.Forms.Label();
			this.btnClose = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// lLabels
			// 
			this.lLabels.AutoSize = true;
			this.lLabels.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lLabels.Location = new System.Drawing.Point(7, 9);
			this.lLabels.Name = "lLabels";
			this.lLabels.Size = new System.Drawing.Size(45, 16);
			this.lLabels.TabIndex = 0;
			this.lLabels.Text = "label1";
			this.lLabels.Click += new System.EventHandler(this.FormDataMachine_Click);
			// 
			// lData
			// 
			this.lData.AutoSize = true;
			this.lData.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lData.Location = new System.Drawing.Point(259, 9);
			this.lData.Name = "lData";
			this.lData.Size = new System.Drawing.Size(45, 16);
			this.lData.TabIndex = 1;
			this.lData.Text = "label2";
			this.lData.Click += new System.EventHandler(this.FormDataMachine_Click);
			// 
			// btnClose
			// 
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.Location = new System.Drawing.Point(468, 284);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "Fermer";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			this.btnClose.KeyDown += new System.Windows.Forms.KeyEventHandler(this.btnClose_KeyDown);
			// 
			// FormDataMachine
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(545, 310);
			this.ControlBox = false;
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.lData);
			this.Controls.Add(this.lLabels);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "FormDataMachine";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.Load += new System.EventHandler(this.FormDataMachine_Load);
			this.Shown += new System.EventHandler(this.FormDataMachine_Shown);
			this.Click += new System.EventHandler(this.FormDataMachine_Click);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
