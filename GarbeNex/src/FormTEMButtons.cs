/*
 * Hosts a TEMButtons panel for one machine under two docked labels, restores the window bounds
 * saved in PluginParams and stores them again on close. OnLoad creates the buttons and sets the
 * labels. The title comes from the machine description and its state with its MDE code, and the
 * cause comes from the eighth StatusLog entry. Later state changes reach the buttons through
 * currentMachine_StateChanged, which switches to the UI thread when needed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GarbeNex
{
    /// <summary>
    /// Dialog of the TEM buttons of one machine: the title shows the machine, its state and its
    /// cause; the buttons follow the state changes of the machine (currentMachine_StateChanged).
    /// Position and size are kept in the user ini (FORMTEMBUTTONS*).
    /// </summary>
    public class FormTEMButtons : Form
    {
        private Label lblTitle = new Label { Dock = DockStyle.Top, Height = 24, Font = new Font(SystemFonts.DefaultFont, FontStyle.Bold), Name = "lblTitle" };
        private Label lblCause = new Label { Dock = DockStyle.Top, Height = 20, Name = "lblCause" };
        private TEMButtons temButtons;
        private Machine currentMachine;

        public FormTEMButtons(Server server, Machine machine)
        {
            currentMachine = machine;
            temButtons = new TEMButtons(server, machine) { Dock = DockStyle.Fill, Name = "temButtons" };
            Controls.Add(temButtons);
            Controls.Add(lblCause);
            // The Fill control is added first and the title last, so the title docks at the top,
            // the cause under it, and the buttons take the rest.
            Controls.Add(lblTitle);
            StartPosition = FormStartPosition.Manual;
            Bounds = new Rectangle(Globals.PluginParams.FormTEMButtonsLeft, Globals.PluginParams.FormTEMButtonsTop, Globals.PluginParams.FormTEMButtonsWidth, Globals.PluginParams.FormTEMButtonsHeight);
            Text = machine.DncDescription;
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            temButtons.CreateButtons();
            // The cause is empty when StatusLog is null or has fewer than eight entries.
            SetTitle(currentMachine.DncDescription, string.Format("{0} {1}", currentMachine.State, currentMachine.Server.SrvParams.GetCodeMde(currentMachine.State)),
                currentMachine.StatusLog != null && currentMachine.StatusLog.Length > 7 ? currentMachine.StatusLog[7] : string.Empty);
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            // Bounds are saved only in the normal state, so a minimized or maximized window does
            // not overwrite the last normal size and place.
            if (WindowState == FormWindowState.Normal)
            {
                Globals.PluginParams.FormTEMButtonsTop = Top;
                Globals.PluginParams.FormTEMButtonsLeft = Left;
                Globals.PluginParams.FormTEMButtonsWidth = Width;
                Globals.PluginParams.FormTEMButtonsHeight = Height;
            }
            base.OnFormClosed(e);
        }

        public void SetTitle(string machine, string state, string cause)
        {
            lblTitle.Text = string.Format("{0} - {1}", machine, state);
            lblCause.Text = cause;
        }

        public void currentMachine_StateChanged(Machine sender, int state, int cause)
        {
            // A call after the form is disposed is ignored. From another thread, BeginInvoke
            // queues the update on the UI thread without waiting. Only the buttons are updated,
            // not the labels.
            if (IsDisposed)
                return;
            if (InvokeRequired)
                BeginInvoke(new Action(() => temButtons.UpdateMachineState(state)));
            else
                temButtons.UpdateMachineState(state);
        }
    }
}
