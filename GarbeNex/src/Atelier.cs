/*
 * Atelier is a WinForms control that shows a workshop's plan image, stretched to fill it, with one
 * MachineView widget for each machine of the database workshop object that the logged-in user may
 * see. The constructor works out the image folder, makes sure the plan file exists and creates the
 * machine widgets, keyed by machine Id. DisplayPlan then places the control in a parent, wires
 * each machine's context menu and MouseDown handler, and raises AtelierDisplay. A mouse-down on a
 * machine sets fCurrentMachine, which the context menu's Opening handler and each menu click
 * handler read. Opening the menu enables or hides items from the machine's MDE right level, from
 * files present on disk and from whether this workshop's server is the current one.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.IO;
using syreTix;

namespace GarbeNex
{
  public class Atelier : UserControl
  {
    public delegate void AtelierDisplayHandler(object sender);
    /// <summary>
    /// Raised at the end of DisplayPlan, once the control has been added to its parent and the
    /// parent has been focused.
    /// </summary>
    public event AtelierDisplayHandler AtelierDisplay;

    private ContextMenuStrip cmsMachine;
    private System.ComponentModel.IContainer components;
    private ToolStripMenuItem mnuMde;
    private ToolTip ttMachine;
    /// <summary>
    /// True only while a middle-button drag of the whole control is in progress; OnMouseDown sets
    /// it and OnMouseUp clears it.
    /// </summary>
    private bool rightBtnOn = false;
    /// <summary>
    /// Cursor position at the moment of the press, in control coordinates; it is the grab point the
    /// drag keeps under the cursor.
    /// </summary>
    private int startX;
    private int startY;
    /// <summary>
    /// Built from AteliersDir and the workshop name; it holds plan.jpg and one "&lt;machine
    /// name&gt;.jpg" per machine.
    /// </summary>
    private string imgDir = "";
    /// <summary>
    /// When true, left presses on machines neither open the data dialog nor trigger the basket
    /// action; SetMachinesMovable sets it.
    /// </summary>
    private bool machinesMovable = false;
    private ToolStripSeparator mnuSeparator1;
    private ToolStripMenuItem mnuSmsMode;
    private ToolStripMenuItem mnuMachineParameter;
    private ToolStripMenuItem mnuMachineParameterCptPce;
    private ToolStripMenuItem mnuTEMButtons;
    private ToolStripSeparator mnuSeparator2;
    private ToolStripMenuItem mnuOF;
    private ToolStripMenuItem mnuOFOuvert;

    public event MachineMdeSelectedHandler MachineMdeSelected;

    private int fId;
    public int Id
    {
        get { return fId; }
    }

    private Server fServer;
    public Server Server
    {
        set { fServer = value; }
        get { return fServer; }
    }

    private bool fMovable;
    public bool Movable
    {
        get { return fMovable; }
        set { fMovable = value; }
    }
    
    private string fKey;
    /// <summary>
    /// Server name and workshop name joined with no separator, for example "S1" and "A2" give
    /// "S1A2".
    /// </summary>
    public string Key
    {
        get { return fKey; }
    }

    /// <summary>
    /// Dictionnaire des machines d'un même atelier
    /// </summary>
    private Dictionary<int, Machine> fListMachines;
    /// <summary>
    /// The dictionary itself is returned, so callers share it; CreateMachines, InitMachines and
    /// SetMachinesMovable lock on lockMachines while they use it.
    /// </summary>
    public Dictionary<int, Machine> ListMachines
    {
        get { return fListMachines; }
    }

    /// <summary>
    /// Last machine pressed, set by Machine_MouseDown; the menu handlers act on it.
    /// </summary>
    private MachineView fCurrentMachine;
    public MachineView CurrentMachine
    {
      get { return fCurrentMachine; }
    }
    
    private brideRia.MainAtelier fAtelier;
    public brideRia.MainAtelier MainAtelier
    {
      get { return fAtelier;}
    }
    
    /// <summary>
    /// The order matters: InitializeComponent must create cmsMachine before CreateMachines hands it
    /// to each widget, and Name must be set before imgDir, which CheckImage reads, is built from
    /// it.
    /// </summary>
    public Atelier(brideRia.MainAtelier atelier, Server aServeur)
    {
      InitializeComponent();
      this.DoubleBuffered = true;

      fServer = aServeur;
            fAtelier = atelier;
      fId = atelier.AtelierID;
      fKey = fAtelier.Serveur.Name + fAtelier.Name;
      this.Name = fAtelier.Name;

      imgDir = fServer.SrvParams.AteliersDir + "\\" + this.Name;
      rightBtnOn = false;

      this.BackgroundImage = GetBackgroundImage(imgDir + "\\plan.jpg");

      this.Cursor = Cursors.Hand;
      this.BackgroundImageLayout = ImageLayout.Stretch;
      this.SizeChanged += BigImg_SizeChanged;
      CreateMachines();
    }

    /// <summary>
    /// CheckImage first makes sure a file exists at the path, so the load that follows has a file
    /// to read.
    /// </summary>
    private Image GetBackgroundImage(string imgPath)
    {
      CheckImage(imgPath);
      // The image is read through a copy in memory, so the file stays unlocked and the plan can
      // later be overwritten or its folder renamed while it is shown.
      return Utils.GetImageFromFile(imgPath);
    }

    /// <summary>
    /// Vérifie le chemin d'accès aux images de l'atelier
    /// </summary>
    /// <param name="imgPath">Chemin d'accès aux images</param>
    private void CheckImage(string imgPath)
    {
      // The folder checked and created is the field imgDir, whatever folder imgPath names.
      if (!File.Exists(imgPath))
      {
        if(!Directory.Exists(imgDir)){
            string msg;
            try
            {
                Globals.CreateDirectoryFromServer(imgDir, out msg);
            }
            catch (Exception ex)
            {
                // The folder path is appended to the message so the failing folder appears in the
                // error.
                throw new Exception(ex.Message + " : " + imgDir);
            }
        }
        string fPath = Globals.GeneralConfigPath + "\\img\\atelier.jpg";
        // A default image from the general configuration folder is copied in under the plan's name
        // when one exists.
        if (File.Exists(fPath))
        {
          File.Copy(fPath, imgPath);
        }
        else
        {
          // With no default image either, a blank 1024 by 768 bitmap is written, so a plan file
          // always exists afterwards.
          Bitmap image = new Bitmap(1024, 768);
          image.Save(imgPath);
        }
      }
    }

    /// <summary>
    /// Mise à jour de l'image de l'atelier.
    /// </summary>
    /// <param name="imgPath"> Le chemin complet du fichier image de l'atelier.</param>
    public void SetNewBackgroundImage(string imgPath)
    {
      // Goes through the same check, so a path with no file behind it receives the default or
      // blank image.
      BackgroundImage = GetBackgroundImage(imgPath);
    }

    /// <summary>
    /// Move atelier's image after renaming
    /// </summary>
    /// <param name="oldName">Ancien nom de l'atelier.</param>
    /// <param name="newName">Nouveau nom de l'atelier.</param>
    public void MoveImgDir(string oldName, string newName)
    {
            // Errors never reach the caller: failures returned by the helpers and any exception
            // are both shown in a message box. imgDir and Name are left unchanged here.
            string oldImgDir, newImgDir;
            string msg = string.Empty;
            bool result = true;
            try
            {
                oldImgDir = fServer.SrvParams.AteliersDir + "\\" + oldName;
                newImgDir = fServer.SrvParams.AteliersDir + "\\" + newName;
                if (Directory.Exists(newImgDir))
                {
                    // A folder already holding the new name is removed first so the rename does
                    // not collide with it; if that removal fails, the rename is skipped.
                    result = Globals.RemoveDirectoryFromServer(newImgDir, true, out msg);
                }
                if (result)
                {
                    // The rename takes only the new folder's name and not its full path;
                    // GetFileName keeps the whole name, dots included.
                    result = Globals.RenameDirectoryFromServer(oldImgDir, Path.GetFileName(newImgDir), out msg);
                }
                if (!result)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_24", string.Format("{0} =>{1}", oldName, newName), msg), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(this, ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
      
    }

    /// <summary>
    /// Création des widgets machines de l'atelier à partir de la liste des machines disponible dans l'objet atelier de base de données.
    /// </summary>
    private void CreateMachines()
    {
      // idx counts only visible machines; with A hidden and B, C visible, B gets 0 and C gets 1.
      int idx = 0;
      fListMachines = new Dictionary<int, Machine>();
            
      foreach (brideRia.MainMachine aMachine in this.fAtelier.MachineList)
      {
        if ((aMachine.VisibleForUserLogin()))
        {
          MachineView machine = new MachineView(aMachine, imgDir + "\\" + aMachine.Name + ".jpg", this, idx++);
          machine.SetContextMenu(cmsMachine);
          lock (lockMachines)
          {
            // When two machines share an Id, the first widget is kept and the later one is not
            // stored.
            if (!fListMachines.ContainsKey(machine.Id))
            {
              fListMachines.Add(machine.Id, machine);
            }
          }
        }
      }
    }

    /// <summary>
    /// Each widget is disposed before the dictionary is emptied; the null check covers the case
    /// where CreateMachines never ran.
    /// </summary>
    private void ClearMachines()
    {
      if (fListMachines != null)
      {
        foreach (KeyValuePair<int, Machine> pair in fListMachines)
        {
          pair.Value.Dispose();
        }
        fListMachines.Clear();
      }
    }
    protected override void OnMouseUp(MouseEventArgs e)
    {
      base.OnMouseUp(e);
      this.rightBtnOn = false;
    }

    protected override void OnMouseMove(MouseEventArgs e)
    {
      base.OnMouseMove(e);
      if (this.rightBtnOn)
      {
        // The control moves by the distance from the grab point; pressed at y=10 and moved to
        // y=25, it goes down by 15, which puts the grab point back under the cursor.
        this.Top = this.Top + e.Y - this.startY;
        this.Left = this.Left + e.X - this.startX;
      }
    }
    protected override void OnMouseDown(MouseEventArgs e)
    {
      base.OnMouseDown(e);
      // A drag starts only with the middle button and only while Movable is true.
      if ((fMovable) && (e.Button == MouseButtons.Middle))
      {

        Cursor.Current = Cursors.SizeAll;

        this.startX = e.X;
        this.startY = e.Y;
        this.rightBtnOn = true;
      }
    }

    protected override void OnMouseClick(MouseEventArgs e)
    {
      base.OnMouseClick(e);
    }

    void LittleImg_MouseMove(object sender, MouseEventArgs e)
    {
      Cursor.Current = Cursors.Hand;
    }

    /// <summary>
    /// Every PictureBox child must carry its MachineView in Tag, or the cast throws; each widget is
    /// then asked to reposition through MoveOnResize.
    /// </summary>
    void BigImg_SizeChanged(object sender, EventArgs e)
    {
      foreach (Control c in this.Controls)
      {
        if (c is PictureBox)
        {
          ((MachineView)((PictureBox)c).Tag).MoveOnResize();
        }
      }
      
    }

    /// <summary>
    /// Permet d'afficher les machines et les stocks de l'atelier
    /// </summary>
    /// <param name="parent"></param>
    public void DisplayPlan(Control parent)
    {
      // Clearing the parent removes whatever it showed before, such as another workshop.
      parent.Controls.Clear();
      Parent = parent;
      // Handlers are detached before being attached on every display, so each machine keeps a
      // single MouseDown subscription.
      InitMachines();
      // Leaves a 4-pixel margin; a parent of 800 by 600 gives a control of 796 by 596.
      Height = Parent.Height - 4;
      Width = Parent.Width - 4;
      this.Location = new Point(0, 0);
      Parent.Controls.Add(this);
      Parent.Focus();
      OnAtelierDisplay();
    }

    protected void OnAtelierDisplay()
    {
      if (AtelierDisplay != null) AtelierDisplay(this);
    }

    protected void OnMachineMdeSelected(Machine aMachine)
    {
      if (MachineMdeSelected != null) MachineMdeSelected(aMachine);
    }

    /// <summary>
    /// Set context menu to all machines of atelier
    /// </summary>
    private void InitMachines()
    {
      // Every machine gets the shared context menu and the shared tooltip, which InitState
      // receives.
      lock (lockMachines)
      {
        foreach (KeyValuePair<int, Machine> pair in ListMachines)
        {
          pair.Value.ContextMenuStrip = cmsMachine;
          pair.Value.MouseDown -= new MouseEventHandler(Machine_MouseDown);
          pair.Value.MouseDown += new MouseEventHandler(Machine_MouseDown);
          pair.Value.InitState(ttMachine);
        }
      }
    }

    /// <summary>
    /// Guards the machine dictionary while it is filled or iterated.
    /// </summary>
    private readonly object lockMachines = new object();
    /// <summary>
    /// Time of the previous mouse-down on any machine; it starts at construction time.
    /// </summary>
    private DateTime dt = DateTime.Now;
    /// <summary>
    /// Handle "mouseDown" event of machine
    /// </summary>
    private void Machine_MouseDown(object sender, MouseEventArgs e)
    {
      // The gap is measured and dt reset before any test, so every press, with any button, on any
      // machine restarts the count.
      DateTime dt2 = DateTime.Now;
      TimeSpan ts = dt2 - dt;
      int millis = (int)ts.TotalMilliseconds;
      dt = dt2;
      
      if (sender is MachineView)
      {
        fCurrentMachine = sender as MachineView;
        fCurrentMachine.ToFront();
        // Presses act only with the left button, outside move mode, and on a machine that has an
        // MDE IP address.
        if (e.Button == MouseButtons.Left && !machinesMovable && fCurrentMachine.MdeIpAdress != null)
        {
          if (fCurrentMachine != null && fCurrentMachine.IsBlinking)
          {
            // Only a second press within 500 ms acts on a blinking machine; presses at 0 and 300
            // ms give millis = 300 and call StartStopPanierPlein with the machine name and "0",
            // while a lone press does nothing.
            if (millis < 500)
            {
              PanierPleinManager panierManager = new PanierPleinManager(ListMachines);
              panierManager.StartStopPanierPlein(fCurrentMachine.Name, "0");
            }
          }
          else
          {
            // A machine that is not blinking opens its data dialog modally at the cursor position.
            FormDataMachine displayForm = new FormDataMachine(fCurrentMachine,Cursor.Position);
            displayForm.ShowDialog();
          }
        }
      }
      else
      {
        fCurrentMachine = null;
      }
    }
    
    /// <summary>
    /// The cast requires every stored machine to be a MachineView.
    /// </summary>
    public void SetMachinesMovable(bool aBool)
    {
      machinesMovable = aBool;
      lock (lockMachines)
      {
        foreach (KeyValuePair<int, Machine> pair in ListMachines)
        {
          ((MachineView)pair.Value).Movable = aBool;
        }
      }
    }
    
    private void mnuMde_Click(object sender, EventArgs e)
    {
      if (fCurrentMachine != null) OnMachineMdeSelected(fCurrentMachine);
    }

    private void mnuTEMButtons_Click(object sender, EventArgs e)
    {
      if (fCurrentMachine != null)
      {
        // StateChanged is attached only while the dialog is open, so the form gets machine updates
        // during ShowDialog and is detached before the using block disposes it.
        using (FormTEMButtons form = new FormTEMButtons(fCurrentMachine.Server, fCurrentMachine))
        {
          fCurrentMachine.StateChanged += new Machine.StateChangedHandler(form.currentMachine_StateChanged);
          form.ShowDialog();
          fCurrentMachine.StateChanged -= new Machine.StateChangedHandler(form.currentMachine_StateChanged);
          this.Refresh();
        }
      }
    }
    
    private void mnuSmsMode_Click(object sender, EventArgs e)
    {
      if (fCurrentMachine != null)
      {
        // The same "<DataDir>\<machine>\<machine>-SMS.dnc" file that cmsMachine_Opening checks
        // for.
        using (FormSmsMode form = new FormSmsMode(@fCurrentMachine.Server.SrvParams.DataDir + @"\" + fCurrentMachine.MainMachine.Name + @"\" + fCurrentMachine.MainMachine.Name + @"-SMS.dnc"))
        {
          form.BinDir = fCurrentMachine.Server.SrvParams.BinDir;
          form.ServerIp = fCurrentMachine.Server.SrvParams.IpAdress;
          form.ServerPort = fCurrentMachine.Server.SrvParams.Port;
          form.DncnetPath = fCurrentMachine.Server.SrvParams.DataDir;
          form.MachineId = fCurrentMachine.MainMachine.Name;
                    

          form.ShowDialog();
          this.Refresh();
        }
      }
    }   
    
    private void mnuMachineParameterCptPce_Click(Object sender, EventArgs e)
    {
      int res = 0;
      FormNbPceAvProd fNbPceAvProd = new FormNbPceAvProd();
      fNbPceAvProd.MachineName = fCurrentMachine.Name;
      fNbPceAvProd.ServerIpAddress = fCurrentMachine.Server.SrvParams.IpAdress;
      // The port handed to the form is the server port plus 60; 5000 gives 5060.
      fNbPceAvProd.ServerPort = fCurrentMachine.Server.SrvParams.Port + 60;
      // StatusLog entries 13 and 14 are copied only when they parse as integers; otherwise the
      // form keeps its own values.
      if (int.TryParse(fCurrentMachine.StatusLog[13], out res))
      {
        fNbPceAvProd.CptNbPceApNlleSerie = res;
      }
      if (int.TryParse(fCurrentMachine.StatusLog[14], out res))
      {
        fNbPceAvProd.CptNbPceAvProd = res;
      }
      DialogResult resDlg = fNbPceAvProd.ShowDialog();
      if (resDlg.Equals(DialogResult.OK))
      {
        string msg = string.Format(Globals.Lang.GetMsg("msg_34"));
        MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        // After a successful change the machine's status log is read again.
        fCurrentMachine.GetStatusLog();
      }
      else
      {
        // Any result other than OK or Abort shows nothing.
        if (resDlg.Equals(DialogResult.Abort))
        {
          string msg = string.Format(Globals.Lang.GetMsg("msg_35"), fNbPceAvProd.ErrMsg);
          MessageBox.Show(this, msg, Globals.Lang.GetMsg("FormNbPceAvProd"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }
      }
    }

    private void cmsMachine_Opening(object sender, System.ComponentModel.CancelEventArgs e)
    {
      // mnuMde is disabled only when a current machine exists and has no MDE IP address; with no
      // current machine it stays enabled.
      if (fCurrentMachine != null && fCurrentMachine.MdeIpAdress == null)
      {
        mnuMde.Enabled = false;
      }
      else
      {
        mnuMde.Enabled = true;
      }
      // Stays -1 when no machine is current, which hides the separator and the parameter menu
      // further down.
      int machSecurity = -1;
      if (fCurrentMachine != null)
      {
        Server aServer = null;
        // aServer stays null whenever this workshop's server is not the current one, and no
        // program path is then found.
        if (this.Server.Name == Globals.CurrentServer.Name) aServer = this.Server;
        
        // When the server is not the current one, execPath is empty and File.Exists returns false
        // for it, so OF stays disabled.
        string execPath = aServer == null ? string.Empty : string.Format(@"{0}\dncnet_sap\" + @fCurrentMachine.Name + @"\" + Globals.PluginParams.Dncnet4715App + ".exe", aServer.SrvParams.BinDir);
        machSecurity = fCurrentMachine.MainMachine.MdeRightLevel;
        // Each item has its own threshold: TEM buttons need RightLevelTemButtonsAccess, OF needs 2
        // plus the program file, open OF needs 1 and parameters need 3; a level of 2 allows both
        // OF items but hides the parameters.
        mnuTEMButtons.Visible = fCurrentMachine.MainMachine.IsMde && !(machSecurity < Globals.PluginParams.RightLevelTemButtonsAccess);
        mnuOF.Enabled = fCurrentMachine.MainMachine.IsMde && machSecurity >= 2 && File.Exists(execPath);
        mnuOF.Text = Globals.Lang.GetMsg("AtelierMnuOf");
        mnuOFOuvert.Enabled = fCurrentMachine.MainMachine.IsMde && !(machSecurity < 1);
        mnuOFOuvert.Text = Globals.Lang.GetMsg("AtelierMnuOfOuvert");
        
        string smsFilePath = string.Format(@"{0}\{1}\{1}-SMS.dnc", fCurrentMachine.Server.SrvParams.DataDir, fCurrentMachine.MainMachine.Name);
        bool visibleSmsAlarm = File.Exists(smsFilePath);
        mnuSeparator1.Visible = visibleSmsAlarm;
        mnuSmsMode.Visible = visibleSmsAlarm;
        if (visibleSmsAlarm)
        {
          // The SMS file is read again each time the menu opens, so the item text always reflects
          // the file's current mode.
          SmsParameters sParams = new SmsParameters(smsFilePath);
          if (sParams.SmsMode.Equals(SmsParameters.ActivationType.TimeLessThanCycle))
          {
            
            mnuSmsMode.CheckState = CheckState.Checked;
            mnuSmsMode.Text = string.Format("{0}: {1} => {2}", Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), Globals.Lang.GetMsg("FormSmsModeLblSmsModeOn"), sParams.Destination); 
          }
          else if (sParams.SmsMode.Equals(SmsParameters.ActivationType.TimeBetweenStartEndSchedule))
          {
            // Seconds are subtracted so the time reads on a whole minute; 08:15:42 becomes
            // 08:15:00.
            string tStart = string.Format("{0:HH:mm:ss}", sParams.SmsStartTime.AddSeconds(-sParams.SmsStartTime.Second));
            string tEnd = string.Format("{0:HH:mm:ss}", sParams.SmsEndTime.AddSeconds(-sParams.SmsEndTime.Second));
            mnuSmsMode.CheckState = CheckState.Checked;
            mnuSmsMode.Text = string.Format("{0}: {1}-{2} => {3}", Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), tStart, tEnd, sParams.Destination); 
          }
          else
          {
            mnuSmsMode.CheckState = CheckState.Unchecked;
            mnuSmsMode.Text = string.Format("{0}: {1}", Globals.Lang.GetMsg("AtelierMnuSmsAlarm"), Globals.Lang.GetMsg("FormSmsModeLblSmsModeOff")); 
          }
        }
      }
      else
      {
        mnuTEMButtons.Visible = false;
        mnuSeparator1.Visible = false;
        mnuSmsMode.Visible = false;
      }

      // These need a current machine, since machSecurity is below 3 when none is set.
      mnuSeparator2.Visible = (machSecurity >= 3);
      mnuMachineParameter.Visible = (machSecurity >= 3);
      if (machSecurity >= 3)
      {
        mnuMachineParameter.Text = Globals.Lang.GetMsg("mnuMachineParameter");
        mnuMachineParameterCptPce.Text = Globals.Lang.GetMsg("mnuMachineParameterCptPce");
      }
    }
    
    protected override void Dispose(bool disposing)
    {
      // Machines are cleared whether disposing is true or false.
      ClearMachines();
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    private void Atelier_Load(object sender, EventArgs e)
    {

    }

    private void Atelier_Resize(object sender, EventArgs e)
    {
        
    }

    private void sapV2ToolStripMenuItem_Click(object sender, EventArgs e)
    {
      SapCall(2);
    }

    private void sapV3ToolStripMenuItem_Click(object sender, EventArgs e)
    {
      SapCall(3);
    }

    /// <summary>
    /// Nothing happens, not even a message, when this workshop's server is not the current one.
    /// </summary>
    private void SapCall(int version)
    {
      Server aServer = null;
      if (this.Server.Name == Globals.CurrentServer.Name) aServer = this.Server;
      
      if (aServer != null)
      {
        string selectedSap = string.Empty;
        string sapExeFile;
        // Version 3 selects the program under dncnet_app; any other version selects the V2 program
        // directly under BinDir.
        if (version == 3)
        {
          sapExeFile = string.Format(@"{0}\dncnet_app\Dnc4715SapCe.exe", aServer.SrvParams.BinDir);
        }
        else
        {
          sapExeFile = string.Format(@"{0}\Dnc4715SAPV2.exe", aServer.SrvParams.BinDir);
        }
        if (System.IO.File.Exists(sapExeFile))
        {
          selectedSap = sapExeFile;
        }

        if (!string.IsNullOrEmpty(selectedSap))
        {
          Utils.Shell(selectedSap);
        }
        else
        {
          // The warning names the version that was asked for.
          MessageBox.Show(this, Globals.Lang.GetMsg("msg_45", Convert.ToString(version)), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
      }
    }
    
    /// <summary>
    /// The machine's own program is tried first, then the shared one in dncnet_sap; whichever is
    /// found is started with the machine name as its argument, and the warning names the
    /// machine-specific path.
    /// </summary>
    private void SapCall()
    {
      Server aServer = null;
      string sapExeFile = string.Empty;
      string sapExePath = string.Empty;
      if (this.Server.Name == Globals.CurrentServer.Name) aServer = this.Server;
      
      if (aServer != null)
      {
        sapExeFile = string.Format(@"{0}\dncnet_sap\" + @fCurrentMachine.Name + @"\" + Globals.PluginParams.Dncnet4715App + ".exe", aServer.SrvParams.BinDir);
        string sapExeFileDefault = string.Format(@"{0}\dncnet_sap\" + Globals.PluginParams.Dncnet4715App + ".exe", aServer.SrvParams.BinDir);
        if (System.IO.File.Exists(sapExeFile))
        {
          sapExePath = sapExeFile;
        }
        else if (System.IO.File.Exists(sapExeFileDefault))
        {
          sapExePath = sapExeFileDefault;
        }
        if (!string.IsNullOrEmpty(sapExePath))
        {
          Utils.Shell(sapExePath, fCurrentMachine.Name);
        }
        else
        {
          MessageBox.Show(this, Globals.Lang.GetMsg("msg_45", sapExeFile), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
      }
    }

    private void mnuOFOuvert_Click(object sender, EventArgs e)
    {
      // Only the name is filled in; the wrapping MainMachine takes the global enterprise, the
      // current server and this workshop's Id.
      brideRia.T_Machine aMachine = new brideRia.T_Machine();
      aMachine.Name = this.fCurrentMachine.Name;

      using (brideRia.FormShowManufacturingOrder form = new brideRia.FormShowManufacturingOrder(new brideRia.MainMachine(Globals.Entreprise, Globals.CurrentServer, this.fAtelier.AtelierID, aMachine)))
      {
        form.ShowDialog(this);
      }
    }

    private void mnuOF_Click(object sender, EventArgs e)
    {
      SapCall();
    }

        /// <summary>
        /// Builds the context menu with its items in display order, with the piece-counter item
        /// nested under the machine parameters item; cmsMachine_Opening replaces several of the
        /// texts set here with localized ones.
        /// </summary>
        private void InitializeComponent()
        {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Atelier));
      this.cmsMachine = new System.Windows.Forms.ContextMenuStrip(this.components);
      this.mnuMde = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuTEMButtons = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuOF = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuOFOuvert = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuSeparator1 = new System.Windows.Forms.ToolStripSeparator();
      this.mnuSmsMode = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuSeparator2 = new System.Windows.Forms.ToolStripSeparator();
      this.mnuMachineParameter = new System.Windows.Forms.ToolStripMenuItem();
      this.mnuMachineParameterCptPce = new System.Windows.Forms.ToolStripMenuItem();
      this.ttMachine = new System.Windows.Forms.ToolTip(this.components);
      this.cmsMachine.SuspendLayout();
      this.SuspendLayout();
      // 
      // cmsMachine
      // 
      this.cmsMachine.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuMde,
            this.mnuTEMButtons,
            this.mnuOF,
            this.mnuOFOuvert,
            this.mnuSeparator1,
            this.mnuSmsMode,
            this.mnuSeparator2,
            this.mnuMachineParameter});
      this.cmsMachine.Name = "cmsMachine";
      this.cmsMachine.Size = new System.Drawing.Size(183, 170);
      this.cmsMachine.Opening += new System.ComponentModel.CancelEventHandler(this.cmsMachine_Opening);
      // 
      // mnuMde
      // 
      this.mnuMde.Image = ((System.Drawing.Image)(resources.GetObject("mnuMde.Image")));
      this.mnuMde.Name = "mnuMde";
      this.mnuMde.Size = new System.Drawing.Size(182, 22);
      this.mnuMde.Text = "MDE";
      this.mnuMde.Click += new System.EventHandler(this.mnuMde_Click);
      // 
      // mnuTEMButtons
      // 
      this.mnuTEMButtons.Image = ((System.Drawing.Image)(resources.GetObject("mnuTEMButtons.Image")));
      this.mnuTEMButtons.Name = "mnuTEMButtons";
      this.mnuTEMButtons.Size = new System.Drawing.Size(182, 22);
      this.mnuTEMButtons.Text = "TEMButtons";
      this.mnuTEMButtons.Click += new System.EventHandler(this.mnuTEMButtons_Click);
      // 
      // mnuOF
      // 
      this.mnuOF.Name = "mnuOF";
      this.mnuOF.Size = new System.Drawing.Size(182, 22);
      this.mnuOF.Text = "OF";
      this.mnuOF.Click += new System.EventHandler(this.mnuOF_Click);
      // 
      // mnuOFOuvert
      // 
      this.mnuOFOuvert.Name = "mnuOFOuvert";
      this.mnuOFOuvert.Size = new System.Drawing.Size(182, 22);
      this.mnuOFOuvert.Text = "OF Ouverts";
      this.mnuOFOuvert.Click += new System.EventHandler(this.mnuOFOuvert_Click);
      // 
      // mnuSeparator1
      // 
      this.mnuSeparator1.Name = "mnuSeparator1";
      this.mnuSeparator1.Size = new System.Drawing.Size(179, 6);
      // 
      // mnuSmsMode
      // 
      this.mnuSmsMode.Image = ((System.Drawing.Image)(resources.GetObject("mnuSmsMode.Image")));
      this.mnuSmsMode.Name = "mnuSmsMode";
      this.mnuSmsMode.Size = new System.Drawing.Size(182, 22);
      this.mnuSmsMode.Text = "Alarme SMS";
      this.mnuSmsMode.Click += new System.EventHandler(this.mnuSmsMode_Click);
      // 
      // mnuSeparator2
      // 
      this.mnuSeparator2.Name = "mnuSeparator2";
      this.mnuSeparator2.Size = new System.Drawing.Size(179, 6);
      // 
      // mnuMachineParameter
      // 
      this.mnuMachineParameter.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.mnuMachineParameterCptPce});
      this.mnuMachineParameter.Image = ((System.Drawing.Image)(resources.GetObject("mnuMachineParameter.Image")));
      this.mnuMachineParameter.Name = "mnuMachineParameter";
      this.mnuMachineParameter.Size = new System.Drawing.Size(182, 22);
      this.mnuMachineParameter.Text = "Paramètres machine";
      // 
      // mnuMachineParameterCptPce
      // 
      this.mnuMachineParameterCptPce.Name = "mnuMachineParameterCptPce";
      this.mnuMachineParameterCptPce.Size = new System.Drawing.Size(258, 22);
      this.mnuMachineParameterCptPce.Text = "Compteur pièces avant production";
      this.mnuMachineParameterCptPce.Click += new System.EventHandler(this.mnuMachineParameterCptPce_Click);
      // 
      // Atelier
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Name = "Atelier";
      this.Load += new System.EventHandler(this.Atelier_Load);
      this.Resize += new System.EventHandler(this.Atelier_Resize);
      this.cmsMachine.ResumeLayout(false);
      this.ResumeLayout(false);

    }

        /// <summary>
        /// Signature of MachineMdeSelected, which receives the machine chosen from the MDE menu
        /// item.
        /// </summary>
        public delegate void MachineMdeSelectedHandler(Machine sender);
  }
}
