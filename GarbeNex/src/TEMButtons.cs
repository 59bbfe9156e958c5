/*
 * A user control that fills a flow-layout panel with one checkbox-style TEMButton per configured
 * icon of the current server, and highlights the button that matches the machine's state and
 * cause. CreateButtons reads both the server and the machine, so both must be set first, either
 * through the two-argument constructor or through the setters. A click goes through
 * temButton_Click, which passes the decision to Globals.temButton_Click, updates the title of a
 * hosting FormTEMButtons and re-highlights. UpdateMachineState re-highlights in the same way when
 * the state changes from elsewhere. Each re-highlight runs ResetTemButtons and then SelectButton,
 * so afterwards at most one button is checked.
 */
namespace GarbeNex
{
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.IO;
    using System.Linq;
    using System.Windows.Forms;

    using FlowLayoutPanel = System.Windows.Forms.FlowLayoutPanel;

    /// <summary>
    /// TEM buttons
    /// </summary>
    public class TEMButtons : System.Windows.Forms.UserControl
    {
        #region Variables

        /// <summary>
        /// Flow Layout TEM Buttons
        /// </summary>
        private System.Windows.Forms.FlowLayoutPanel flpTemButtons;

        /// <summary>
        /// List of TEM Buttons
        /// </summary>
        private List<TEMButton> listButtons = new List<TEMButton>();

        /// <summary>
        /// Current Server
        /// </summary>
        private Server currentServeur;

        /// <summary>
        /// Current Machine
        /// </summary>
        private Machine currentMachine;

        /// <summary>
        /// Sets the value of the current serveur.
        /// </summary>
        /// <value>
        /// A Server object
        /// </value>
        public Server CurrentServeur
        {
            // Write-only. The stored server is read on the next CreateButtons call or click;
            // buttons that already exist are not rebuilt.
            set { this.currentServeur = value; }
        }

        /// <summary>
        /// Sets the value of the current machine.
        /// </summary>
        /// <value>
        /// A Machine object
        /// </value>
        public Machine CurrentMachine
        {
            // Write-only. The machine is read by every click, by UpdateMachineState and by
            // CreateButtons; setting it does not refresh the buttons.
            set { this.currentMachine = value; }
        }
        #endregion

        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="TEMButtons" /> class.
        /// </summary>
        public TEMButtons()
        {
            // Leaves the server and machine null, so both setters must be called before
            // CreateButtons, UpdateMachineState or any click, because each of these dereferences
            // them.
            this.InitializeComponent();
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TEMButtons" /> class.
        /// </summary>
        /// <param name="server">A server object</param>
        /// <param name="machine">A machine object</param>
        public TEMButtons(Server server, Machine machine)
        {
            // Only stored here; no buttons exist until CreateButtons is called.
            this.currentServeur = server;
            this.currentMachine = machine;

            this.InitializeComponent();
        }
        #endregion

        #region Events

        /// <summary>
        /// TEM buttons event on click
        /// </summary>
        /// <param name="sender">The sender object</param>
        /// <param name="e">The event argument</param>
        private void temButton_Click(object sender, EventArgs e)
        {
            // Acts only when the larger of the machine's right level and the global level is above
            // zero, the same rule CreateButtons uses to enable the panel. Senders that are not
            // TEMButtons are ignored.
            if (Math.Max(this.currentMachine.MainMachine.MdeRightLevel, Globals.Mdp.MdeLevel) > 0 && sender is TEMButton)
            {
                bool machineAlarm;
                int actualState;
                string messageToPrint;
                string labelMde;
                var temButton = sender as TEMButton;

                // The state is captured before the shared handler runs. If the handler reports an
                // alarm, this earlier state is the one re-highlighted instead of the clicked code.
                actualState = this.currentMachine.State;
                // With the default AutoCheck, the click has already toggled Checked, so the value
                // passed in is the toggled one. The shared handler's return value then becomes the
                // button's final checked state.
                temButton.Checked = Globals.temButton_Click(this, this.currentServeur, this.currentMachine, temButton.Checked, temButton.CodeT, temButton.CodeTOff, temButton, out machineAlarm, out messageToPrint, out labelMde);

                var parent = this.Parent;
                // The title is updated only when the direct parent is a FormTEMButtons and the
                // handler returned a message.
                if (parent is FormTEMButtons && !string.IsNullOrEmpty(messageToPrint))
                {
                    ((FormTEMButtons)parent).SetTitle(this.currentMachine.DncDescription, messageToPrint, labelMde);
                }

                // Overlay buttons
                if (temButton.Checked | machineAlarm)
                {
                    // Runs only when the button ends up checked or an alarm is reported; otherwise
                    // the existing highlight is left as it is.
                    this.ResetTemButtons();
                    // The cause is the leading integer of labelMde: "12 text" gives 12 and an
                    // empty label gives 0. A first word that is not numeric makes int.Parse throw.
                    var cause = string.IsNullOrEmpty(labelMde) ? 0 : int.Parse(labelMde.Split(' ')[0]);
                    this.SelectButton(machineAlarm ? actualState : temButton.CodeT, cause);
                }

                // The dialog closes after any permitted click, whether or not the state changed.
                if (parent is FormTEMButtons && Globals.PluginParams.AutoCloseTemButtonsDialog)
                {
                    // Auto close TEM button dialog
                    ((FormTEMButtons)parent).Close();
                }
            }
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Update machine labels and buttons when machine state changed from PartProgram
        /// </summary>
        /// <param name="state">State from TEM</param>
        public void UpdateMachineState(int state)
        {
            // The status log is refreshed first, because its eighth entry is read below both for
            // the title and for the cause.
            currentMachine.GetStatusLog(false, false);

            //  Update Labels
            var parent = this.Parent;
            // The title shows the state code followed by its text from GetCodeMde, as in "5 text".
            if (parent is FormTEMButtons)
            {
                ((FormTEMButtons)parent).SetTitle(this.currentMachine.DncDescription, string.Format("{0} {1}", state, this.currentMachine.Server.SrvParams.GetCodeMde(state)), this.currentMachine.StatusLog[7]);
            }

            //  Update Buttons
            this.ResetTemButtons();
            // The cause comes from the same leading-integer parse as in the click handler, using
            // the eighth status-log entry; an empty entry gives 0.
            var cause = string.IsNullOrEmpty(currentMachine.StatusLog[7]) ? 0 : int.Parse(currentMachine.StatusLog[7].Split(' ')[0]);
            this.SelectButton(state, cause);
        }

        /// <summary>
        /// Method to create TEM buttons
        /// </summary>
        public void CreateButtons()
        {
            // Both the panel and the list are cleared, so repeated calls rebuild the buttons
            // without duplicates or stale list entries.
            this.flpTemButtons.Controls.Clear(); 
            this.listButtons.Clear();

            // According to the number of states
            if (this.currentServeur.SrvParams.IcoButtonTem != null)
            {
                // Entry i of IcoButtonTem becomes a button with T code i + 1 and the name "T" + i.
                // For example, entry 0 gives CodeT 1 and the name "T0".
                for (int i = 0; i < this.currentServeur.SrvParams.IcoButtonTem.Length; i++)
                {
                    var iconTem = this.currentServeur.SrvParams.IcoButtonTem[i];

                    // Empty entries and "0" entries are skipped, which leaves that T code without
                    // a button.
                    if (!string.IsNullOrEmpty(iconTem) && !iconTem.Equals("0"))
                    {
                        // Get the ressources
                        string icoResourcePath = Globals.GeneralConfigPath + "\\img\\A" + iconTem + ".ico";
                        try
                        {
                            // The icon file only has to exist. The image the button shows comes
                            // from IcoImgButtonTem at the same index.
                            if (File.Exists(icoResourcePath))
                            {
                                // Get mode state if exists
                                var modeState = string.Empty;
                                // The button text is EtatsTxt[i + 1] when that index is in range;
                                // otherwise it is empty.
                                if (i + 1 > 0 && this.currentServeur.SrvParams.EtatsTxt.Length > i + 1)
                                {
                                    modeState = this.currentServeur.SrvParams.EtatsTxt[i + 1];
                                }

                                var sCodeTOff = 0;
                                if (this.currentServeur.SrvParams.CodeTOff.Length > i)
                                {
                                    // If CodeTOff has no entry i or the entry is not numeric, the
                                    // value stays 0.
                                    int.TryParse(this.currentServeur.SrvParams.CodeTOff[i], out sCodeTOff);
                                }

                                // The colour passed in becomes the border colour TEMButton.Check
                                // applies when the button is selected.
                                var temButton = new TEMButton(i + 1, sCodeTOff, this.currentServeur.SrvParams.GetColorMde(i + 1));
                                temButton.Name = "T" + i;
                                temButton.Image = this.currentServeur.SrvParams.IcoImgButtonTem[i];
                                temButton.Text = modeState;
                                temButton.Click += new System.EventHandler(temButton_Click);
                                this.flpTemButtons.Controls.Add(temButton);
                                this.listButtons.Add(temButton);                           
                            }
                        }
                        catch (Exception ex)
                        {
                            // An error is shown for that one button, and the loop goes on with the
                            // next entry.
                            MessageBox.Show(this, ex.InnerException != null ? ex.InnerException.Message : ex.Message, Globals.Lang.GetMsg("error"));
                        }
                    }
                }
            }
            // The panel is enabled only when the higher of the two right levels is above zero; the
            // initial state from InitializeComponent is disabled.
            this.flpTemButtons.Enabled = Math.Max(this.currentMachine.MainMachine.MdeRightLevel, Globals.Mdp.MdeLevel) > 0;
            // Highlights the machine's current state and cause once all the buttons exist.
            this.SelectButton(this.currentMachine.State, this.currentMachine.Cause);
        }

        #endregion        

        #region Private Methods

        /// <summary>
        /// Initialize Component
        /// </summary>
        private void InitializeComponent()
        {
            this.flpTemButtons = new FlowLayoutPanel();
            this.SuspendLayout();
            // 
            // flpTemButtons
            // 
            this.flpTemButtons.AutoSize = true;
            this.flpTemButtons.Dock = DockStyle.Fill;
            this.flpTemButtons.Enabled = false;
            this.flpTemButtons.Location = new Point(0, 0);
            this.flpTemButtons.Name = "flpTemButtons";
            this.flpTemButtons.Size = new Size(1423, 125);
            this.flpTemButtons.TabIndex = 0;
            // 
            // TEMButtons
            // 
            this.Controls.Add(this.flpTemButtons);
            this.Name = "TEMButtons";
            this.Size = new Size(1423, 125);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Select button
        /// </summary>
        /// <param name="code">T Code</param>
        /// <param name="cause">Mde Cause</param>
        private void SelectButton(int code, int cause)
        {
            // Find returns the first button with a matching code. If no button matches, nothing is
            // highlighted.
            var temButton = this.listButtons.Find(b => b.CodeT == code);
            if (temButton != null)
            {
                // A button inside a disabled panel is not highlighted, so users without rights see
                // no checked button.
                if (temButton.Parent  == null || temButton.Parent.Enabled)
                {
                    temButton.Check();
                    // The background colour depends on both the code and the cause, so two causes
                    // of one state can show different colours.
                    temButton.BackColor = this.currentMachine.Server.SrvParams.GetColorMde(code, cause);
                }
            }
        }

        /// <summary>
        /// Reset TEM buttons
        /// </summary>
        private void ResetTemButtons()
        {
            // Every button is unchecked and given the panel's background again.
            // UseVisualStyleBackColor is then restored so that the default look returns.
            foreach (var child in this.flpTemButtons.Controls.OfType<TEMButton>())
            {
                child.UnCheck();
                if (child.Parent != null)
                {
                    child.BackColor = child.Parent.BackColor;
                }
                child.UseVisualStyleBackColor = true;
            }
        }
        #endregion
    }
}
