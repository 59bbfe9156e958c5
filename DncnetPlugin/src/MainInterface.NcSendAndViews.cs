/*
 * Sends the selected file to a machine and controls how the file grid, view menu and message tabs
 * are shown. SendFile picks a transfer from a protocol string in the selected pot's parameters: a
 * TCP send, a serial-port transfer through WinUnicomCall, a job file dropped into the server input
 * directory, or a command file built in a temp directory and moved into the network directory. The
 * info radio buttons, the view-mode menu and ProcessSwitchInfo share Globals.DataDisplayMode and
 * Globals.PluginParams.FullViewMode to decide which grid columns are visible, and the chosen view
 * mode is stored per pot or per server as a user parameter. Dropped documents and images are
 * filtered on the UI thread and then copied by a background worker that reports to a modal
 * progress dialog.
 */
using DncnetPlugin.Properties;
using Ionic.Zip;
using brideRia;
using syreTix;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace DncnetPlugin {
  public partial class MainInterface : UserControl, IMessagesManager, IMessageLogger {
    private void SendFile() {
      // Nothing happens, and no message is shown, unless a file is selected, still exists on disk,
      // is not locked and is not a double.
      if (currentPotFile != null && System.IO.File.Exists(currentPotFile.FilePath) && !currentPotFile.Locked && !currentPotFile.Double) {
        // The protocol is parameter 7 of the pot; a value that matches no case sends nothing.
        switch (currentPotFile.DncPot.DncParams[7]) {
          case "UNIV":
            // A host in parameter 1 that begins with "0." skips the TCP send. Otherwise the file
            // text is wrapped between parameters 12 and 13 and sent to the host on the port in
            // parameter 2. A positive result shows the response as an error and breaks, so the
            // serial transfer below is not attempted.
            if (!(currentPotFile.DncPot.DncParams[1].IndexOf("0.", 0) == 0)) {
              string strUniComReponse;
              string strMessage = currentPotFile.DncPot.DncParams[12] + Utils.WriteSafeFileReadAllText(currentPotFile.FilePath, System.Text.Encoding.Default) + currentPotFile.DncPot.DncParams[13];
              int iResultTCP = 0;
              // Convert.ToInt32 throws a FormatException when parameter 2 is not numeric.
              iResultTCP = SClientTCP.SendStringSync(strMessage, currentPotFile.DncPot.DncParams[1], Convert.ToInt32(currentPotFile.DncPot.DncParams[2]), Globals.SendStringSyncTimeout, out strUniComReponse);
              if (iResultTCP > 0) {
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_85", strUniComReponse), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                break;
              }
            }

            // After a successful or skipped TCP send, UNIV continues into the same serial-port
            // transfer as EIP600.
            goto case "EIP600";
          case "EIP600":
            string strG1Com = "";
            byte bG1Reconnect = 0;
            string strG1URL = "";
            // If parameter 8 cannot be read, the exception is swallowed and the port stays empty.
            try {
              strG1Com = currentPotFile.DncPot.DncParams[8];
            }
            catch { ;}
            // The reconnect flag and the URL are fixed values for both UNIV and EIP600.
            bG1Reconnect = 1;
            strG1URL = "EIP600.dat";

            string strPot = currentPotFile.DncPot.Name;
            string strFileName = "";
            try {
              strFileName = currentPotFile.FileName;
            }
            catch {
              strFileName = "";
            }

            // The port "COM0" makes the user type another pot name, and that pot's port is used
            // instead. An empty entry, or the current pot's own name, returns without sending.
            if (strG1Com == "COM0") {
              string strSaisie = InputBox.getInputBox(Globals.Lang.GetMsg("msg_78"), Globals.Lang.GetMsg("msg_79"), strPot, Globals.Lang.GetMsg("btnOk"), Globals.Lang.GetMsg("btnCancel"), getParentForm());
              if ((strSaisie != "") && (strSaisie != currentPotFile.DncPot.Name)) {
                DncPot dncPotPotSaisie = null;
                try {
                  // A failed lookup is swallowed and leaves the pot null, which is then reported
                  // with msg_80.
                  dncPotPotSaisie = currentPotFile.DncPot.Serveur.ListPots[strSaisie];
                } catch { ;}
                if (dncPotPotSaisie == null) {
                  // L'option de vérifier l'existence du pot n'est pas géré pour l'instant
                  MessageBox.Show(Globals.Lang.GetMsg("msg_80"));
                  return;
                }
                strG1Com = "";
                try {
                  strG1Com = dncPotPotSaisie.DncParams[8];
                } catch { ;}
                if (strG1Com == "") {
                  MessageBox.Show("Machine  " + dncPotPotSaisie.Name + " n'a pas de définition de port com dans le fichier dncnet.ini.");
                  return;
                }
                // The target machine is the typed pot, but the directory and the file name still
                // come from the current pot.
                WinUnicomCall.callWinUniComSendToCom(strG1Com, strSaisie, currentPotFile.DncPot.DncPath + "\\", strFileName, bG1Reconnect, strG1URL, getParentForm());
                return;
              }
              return;
            }
            WinUnicomCall.callWinUniComSendToCom(strG1Com, strPot, currentPotFile.DncPot.DncPath + "\\", strFileName, bG1Reconnect, strG1URL, getParentForm());
            return;
          case "FTPCLIENT1":
          case "FTPCLIENT2":

            // The serial is read from index 68 only when the parameter array has at least 69
            // entries; otherwise it is empty and the warning below is shown.
            string serial = currentPotFile.DncPot.DncParams.Length >= 69 ? currentPotFile.DncPot.DncParams[68] : string.Empty;
            // The job template is "<pot dir>\<pot name>-<serial>.job". For example, pot "M1" with
            // serial "42" gives "M1-42.job".
            string fname = String.Format("{0}\\{1}-{2}.job", currentPot.DncPath, currentPot.Name, serial);
            if (!string.IsNullOrEmpty(serial) && File.Exists(fname)) {

              string servername = currentPotFile.DncPot.DncParams[67];

              // The default button is No, and any answer other than Yes leaves the switch without
              // writing anything.
              if (MessageBox.Show(this, Globals.Lang.GetMsg("msg_98", servername, Environment.NewLine), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes) break;

              var s = File.ReadAllText(fname);
              // Every "APPEL" in the template becomes the file's absolute name. The result is
              // written into the server input directory under the serial, with no extension.
              s = s.Replace("APPEL", currentPotFile.AbsoluteFileName);
              File.WriteAllText(currentServer.InputDir + "\\" + serial, s);
            }
            else
              MessageBox.Show(Globals.Lang.GetMsg("msg_97", currentPotFile.DncPot.Name), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

            break;

          case "NET1":
            // The NET1 command file is first written in the server temp directory under the name
            // in parameter 46, and only then moved into NetDir\<pot name>.
            System.IO.StreamWriter objWriter;
            //Creation du fichier dans le répertoire temporaire
            objWriter = System.IO.File.CreateText(currentServer.TempDir + "\\" + currentPotFile.DncPot.DncParams[46]);

            if (currentPotFile.DncPot.DncParams[30] != "") objWriter.WriteLine(currentPotFile.DncPot.DncParams[30]);
            // Parameter 19 gives the number of blank lines to write, minus one. For example, "3"
            // writes two blank lines and "1" writes none. Int32.Parse throws on a non-numeric
            // value.
            if (Int32.Parse(currentPotFile.DncPot.DncParams[19]) > 1) for (int j = 1; j < Int32.Parse(currentPotFile.DncPot.DncParams[19]); j++) objWriter.WriteLine();
            var selFiles = GetSelectedFiles(false);
            // With several rows selected, each selected file gets one line using its name without
            // extension. With one row, the current file's absolute name is used. Parameters 20 and
            // 21 are the prefix and suffix of each line.
            if (selFiles.Count > 1) {
              foreach (PotFile f in selFiles) {
                objWriter.WriteLine(currentPotFile.DncPot.DncParams[20] + f.FileNameWithoutExt + currentPotFile.DncPot.DncParams[21]);
              }
            }
            else {
              objWriter.WriteLine(currentPotFile.DncPot.DncParams[20] + currentPotFile.AbsoluteFileName + currentPotFile.DncPot.DncParams[21]);
            }
            if (currentPotFile.DncPot.DncParams[17] != "") objWriter.WriteLine(currentPotFile.DncPot.DncParams[17]);
            if (currentPotFile.DncPot.DncParams[9] != "") objWriter.WriteLine(currentPotFile.DncPot.DncParams[9]);
            // The writer is closed before the move so the content is flushed and the file handle
            // released.
            objWriter.Close();
            //< Delete and move
            if (System.IO.File.Exists(currentServer.NetDir + "\\" + currentPotFile.DncPot.Name + "\\" + currentPotFile.DncPot.DncParams[46])) System.IO.File.Delete(currentServer.NetDir + "\\" + currentPotFile.DncPot.Name + "\\" + currentPotFile.DncPot.DncParams[46]);
            System.IO.File.Move(currentServer.TempDir + "\\" + currentPotFile.DncPot.DncParams[46], currentServer.NetDir + "\\" + currentPotFile.DncPot.Name + "\\" + currentPotFile.DncPot.DncParams[46]);
            //</ Delete and move
            break;
        }
      }
    }

    // Permet de récupérer la fiche parent de ce composant
    private Form getParentForm() {
      // Walks up the Parent chain until a Form is found. It returns null when the control is not
      // hosted in a form. The result is used as the owner of the input box and of the
      // WinUnicomCall transfer.
      Form frmParent = null;
      Control cltmp = this;
      while (cltmp != null) {
        if (cltmp is Form) {
          break;
        }
        cltmp = cltmp.Parent;
      }
      if (cltmp is Form) {
        frmParent = (Form)cltmp;
      }
      return frmParent;
    }

    private void rSwitchInfo_CheckedChanged(object sender, EventArgs e) {
      // CheckedChanged fires both for the button being unchecked and for the one being checked. A
      // non-null Tag marks a change made in code below, so that nested event returns at once.
      RadioButton rtns = sender as RadioButton;
      if (rtns != null && rtns.Tag != null) {
        // This event was caused programatically 
        return;
      }


      // The cursor in use is saved here and restored in finally, even if a dialog or a refresh
      // throws.
      Cursor currentCursor = this.Cursor;
      this.Cursor = Cursors.WaitCursor;
      try {
        DataDisplayModes dataDisplayMode = DataDisplayModes.None;

        bool doSwitch = false;
        MainInterface.ShowHistoricDataEnum infoToDisplay = ShowHistoricDataEnum.DATA;

        // The Checked tests ensure that only the newly checked button triggers a switch; the event
        // from the button being unchecked leaves doSwitch false.
        if (sender == rInfoData && rInfoData.Checked) {
          infoToDisplay = ShowHistoricDataEnum.DATA;
          dataDisplayMode = DataDisplayModes.InfoFile;
          doSwitch = true;
        }
        else if (sender == rInfoHistoric && rInfoHistoric.Checked) {
          bool switchToHistoric = true;
          if (AskBeforeToSwitchToHistory()) {
            string caption = Globals.Lang.GetMsg("question");
            string potName = currentPot == null ? "" : currentPot.Name;
            string text = Globals.Lang.GetMsg("msg_121", potName);
            DialogResult dr = MessageBox.Show(this, text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
            // The wait cursor is set again because the message box may have changed it.
            this.Cursor = Cursors.WaitCursor;
            // Declining puts the selection back on data mode. The Tag is set so the nested
            // CheckedChanged returns immediately, and it is cleared in finally so later user
            // clicks are handled again.
            if (dr == DialogResult.No) {
              switchToHistoric = false;

              infoToDisplay = ShowHistoricDataEnum.DATA;
              dataDisplayMode = DataDisplayModes.InfoFile;

              try {
                rInfoData.Tag = new Object();
                rInfoData.Checked = true;
                if (rInfoData.CanFocus)
                  rInfoData.Focus();
              }
              finally {
                rInfoData.Tag = null;
              }
            }
          }

          if (switchToHistoric) {
            infoToDisplay = ShowHistoricDataEnum.HISTORIC;
            dataDisplayMode = DataDisplayModes.Historic;
            doSwitch = true;
          }
        }

        if (doSwitch) {
          // The global mode is set before SetListIsoFiles is called, so that call runs with the
          // new mode already in place.
          Globals.DataDisplayMode = dataDisplayMode;
          if (currentPot != null) {
            currentPot.SetListIsoFiles(false, true);
          }

          ProcessSwitchInfo(infoToDisplay);
        }
      }
      finally {
        this.Cursor = currentCursor;
      }
    }

    private void ProcessSwitchInfo(ShowHistoricDataEnum infoToDisplay) {
      bool fullViewMode = Globals.PluginParams.FullViewMode;

      // Data columns are shown only in data mode and only in full view. Historic columns depend
      // only on historic mode. The view menu is usable only in data mode. Layout is suspended so
      // the grid reflows once.
      dgvIso.SuspendLayout();
      mnuView.Enabled = (infoToDisplay == ShowHistoricDataEnum.DATA);

      cVerrou.Visible = infoToDisplay == ShowHistoricDataEnum.DATA & fullViewMode;
      cDouble.Visible = infoToDisplay == ShowHistoricDataEnum.DATA & fullViewMode;
      cNote.Visible = infoToDisplay == ShowHistoricDataEnum.DATA & fullViewMode;
      cImg.Visible = infoToDisplay == ShowHistoricDataEnum.DATA & fullViewMode;
      cDoc.Visible = infoToDisplay == ShowHistoricDataEnum.DATA & fullViewMode;

      cDateDernierImport.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      cUserDernierImport.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      cNbreChargement.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      cDateDernierChargement.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      cNbreDechargement.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      cDateDernierDechargement.Visible = infoToDisplay == ShowHistoricDataEnum.HISTORIC;
      dgvIso.ResumeLayout();
    }

    private bool AskBeforeToSwitchToHistory() {
      bool askBeforeToSwitchToHistory = false;
      // Asks only when the historic access log is enabled, the size limit is positive, the pot has
      // at least that many log entries, and its historic data is not yet loaded. For example, a
      // limit of 500 asks at a count of 500, and a limit of 0 never asks.
      if (Globals.PluginParams.ShowHistoricAccessLog && Globals.PluginParams.SizeLimitBeforeDisplayMesssage > 0
        && currentPot != null && currentPot.DncLogCount >= Globals.PluginParams.SizeLimitBeforeDisplayMesssage
        && !currentPot.IsHistoricDataAlreadyLoaded) {
        askBeforeToSwitchToHistory = true;
      }

      return askBeforeToSwitchToHistory;
    }

    private void btnRefresh_Click(object sender, EventArgs e) {
      RefreshMainInterface();
    }

    public void RefreshMainInterface() {
      using (HourGlass overrideCursor = new HourGlass()) {
        try {
          // In search mode, the last-id label and the file grid are left as they are, while the
          // doubles, anonymous and error lists are always refreshed.
          if (!isInSearchMode) {
            if (currentPot != null) {
              currentPot.LastIdToMachine.Update();
            }

            RefreshLabelLastidToMachine();

            RefreshIso(true);
          }

          RefreshDoubles();
          RefreshAnonymes();
          RefreshErreurs();
        }
        finally {
          // UseWaitCursor is reset in finally so the cursor is restored even when a refresh
          // throws.
          this.UseWaitCursor = false;
        }
      }
    }

    private void RefreshLabelLastidToMachine(bool setEmpty = false) {
      // The non-short-circuit "|" evaluates both operands; the label is emptied when there is no
      // pot or when setEmpty is true.
      if (currentPot == null | setEmpty) {
        lLastIdToMachine.Text = "";
        return;
      }

      // Update is called before reading LastId, so the label reflects the latest value.
      currentPot.LastIdToMachine.Update();
      StringBuilder sb = new StringBuilder(currentPot.LastIdToMachine.LastId);
      // The timestamp is appended only when there is a last id. It uses zero-padded day.month.year
      // and 24-hour time, separated from the id by a space.
      if (sb.Length > 0) {
        sb.Append(String.Format(" {0:dd.MM.yyyy HH:mm:ss}", currentPot.LastIdToMachine.LastUpdateTime));
      }

      lLastIdToMachine.Text = sb.ToString();
    }

    public void RefreshLastIdToMachineDisplay() {
      // Any exception is swallowed, so a failed refresh leaves the label unchanged without
      // reaching the caller.
      try {
        RefreshLabelLastidToMachine();
      }
      catch { }
    }

    public CtlMessages SelectTab(Serveur serveur) {
      CtlMessages ctrlMess = null;

      // Tabs are matched by exact, case-sensitive text against the server name, and the first
      // match wins. Each tab's first control is cast to CtlMessages, and that cast throws if it is
      // anything else. Returns null when no tab matches.
      foreach (TabPage tp in tabCMessages.TabPages) {
        if (tp.Text.Equals(serveur.Name)) {
          ctrlMess = (CtlMessages)tp.Controls[0];
          tabCMessages.SelectedTab = tp;
          break;
        }
      }

      return ctrlMess;
    }

    public CtlMessages GetCtrlMessages(Serveur serveur) {
      CtlMessages ctrlMess = null;
      // Same lookup as SelectTab, but the selected tab is left unchanged.
      foreach (TabPage tp in tabCMessages.TabPages) {
        if (tp.Text.Equals(serveur.Name)) {
          ctrlMess = (CtlMessages)tp.Controls[0];
          break;
        }
      }

      return ctrlMess;
    }

    public void ClearAllMessages() {
      // Each tab is expected to hold a CtlMessages as its first control.
      foreach (TabPage tp in tabCMessages.TabPages) {
        CtlMessages ctrlMess = (CtlMessages)tp.Controls[0];
        if (ctrlMess != null) {
          ctrlMess.Clear();
        }
      }
    }

    private void dgvIso_CellFormatting(object sender, DataGridViewCellFormattingEventArgs eventArgs) {
      // Only the cTaille column is formatted here. The column's format string is run through the
      // custom formatter found in its FormatProvider. Setting FormattingApplied stops the grid
      // from applying its default formatting on top.
      if (dgvIso == sender && dgvIso.Columns["cTaille"].Index == eventArgs.ColumnIndex) {
        DataGridViewCellStyle dgvCS = eventArgs.CellStyle;

        if (dgvCS.FormatProvider is ICustomFormatter) {
          ICustomFormatter formatter = dgvCS.FormatProvider.GetFormat(typeof(ICustomFormatter)) as ICustomFormatter;
          if (formatter != null) {
            eventArgs.Value = formatter.Format(dgvCS.Format, eventArgs.Value, dgvCS.FormatProvider);
            eventArgs.FormattingApplied = true;
          }
        }
      }
    }

    internal void Translate() {
      toolLogin.SetToolTip(btnRefresh, Globals.Lang.GetMsg("ToolTipBtnRefresh"));

      // The search form is translated only if it is still open.
      if (frmSearchPot != null && !frmSearchPot.IsDisposed) {
        frmSearchPot.Translate();
      }
    }

    private void mnuViewMode_Click(object sender, EventArgs eventArgs) {
      ToolStripMenuItem tsMenuItem = sender as ToolStripMenuItem;
      bool fullViewMode;
      // The two menu items act as a pair: whichever state the clicked item ends in, the other item
      // takes the opposite, so exactly one stays checked. The resulting mode is applied first and
      // then saved.
      if (tsMenuItem == mnuViewSimple) {
        if (mnuViewSimple.Checked) {
          mnuViewFull.Checked = false;
          fullViewMode = false;
        }
        else {
          mnuViewFull.Checked = true;
          fullViewMode = true;
        }

        ChangeViewMode(fullViewMode);
        SaveViewMode(fullViewMode);
      }
      else if (tsMenuItem == mnuViewFull) {
        if (mnuViewFull.Checked) {
          mnuViewSimple.Checked = false;
          fullViewMode = true;
        }
        else {
          mnuViewSimple.Checked = true;
          fullViewMode = false;
        }

        ChangeViewMode(fullViewMode);
        SaveViewMode(fullViewMode);
      }
    }

    private void ChangeViewMode(bool fullViewMode) {
      ChangeViewMode(fullViewMode, true);
    }

    private void ChangeViewMode(bool fullViewMode, bool refreshIso) {
      // Nothing is redone when the mode is unchanged. The historic radio button decides which
      // column set ProcessSwitchInfo shows.
      if (Globals.PluginParams.FullViewMode != fullViewMode) {
        Globals.PluginParams.FullViewMode = fullViewMode;
        using (HourGlass overrideCursor = new HourGlass()) {
          try {
            MainInterface.ShowHistoricDataEnum infoToDisplay = this.rInfoHistoric.Checked ? ShowHistoricDataEnum.HISTORIC : ShowHistoricDataEnum.DATA;
            ProcessSwitchInfo(infoToDisplay);

            if (refreshIso) { RefreshIso(fullViewMode); }
          }
          finally { this.UseWaitCursor = false; }
        }
      }
    }

    private void SaveViewMode(bool fullViewMode) {
      // Nothing is saved without a current pot. The mode is stored as "F" (full) or "S" (simple),
      // and any exception is discarded.
      if (currentPot != null) {
        try {
          string param = GetNameParamForViewMode();
          string value = fullViewMode ? "F" : "S";
          Globals.PluginParams.SetUserParam(param, value);
        }
        catch (Exception ex) {
          string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
        }
      }
    }

    private bool ReadViewMode() {
      // Full view is the default: it applies when there is no pot, when the stored value is
      // missing or unknown, or when reading fails.
      bool fullViewMode = true;
      if (currentPot != null) {
        try {
          string param = GetNameParamForViewMode();
          string value = Globals.PluginParams.GetUserParam(param);
          if (value == "F") {
            fullViewMode = true;
          }
          else if (value == "S") {
            fullViewMode = false;
          }
          else {
            fullViewMode = true;
          }
        }
        catch (Exception ex) {
          string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
        }
      }

      return fullViewMode;
    }

    private string GetNameParamForViewMode() {
      string nameParam = null;
      if (currentPot != null) {
        string potName = currentPot.Name;

        // The temporary pot is keyed by its server, giving "SERVER-<server>" plus VIEW_MODE. A
        // real pot "M1" gives "POT-M1" plus VIEW_MODE.
        if (potName == "TmpPot") {
          // pot temporaire pour un serveur
          nameParam = "SERVER-" + currentPot.Serveur.Name + VIEW_MODE;
        }
        else {
          // vrai pot
          nameParam = "POT-" + potName + VIEW_MODE;
        }
      }
      else if (currentServer != null) {
        // With no pot, the current server names the key. With neither a pot nor a server, null is
        // returned.
        nameParam = "SERVER-" + currentServer.Name + VIEW_MODE;
      }
      else {
        nameParam = null;
      }

      return nameParam;
    }

    private void SetViewModeMenu(bool fullViewMode) {
      if (fullViewMode) {
        mnuViewFull.Checked = true;
        mnuViewSimple.Checked = false;
      }
      else {
        mnuViewFull.Checked = false;
        mnuViewSimple.Checked = true;
      }
    }

    #region DragDrop document / image
    private void DragDropFiles(object sender, DragEventArgs eventArgs) {
      // A drop needs both a server and a selected file, because copies are named after that file.
      if (currentServer == null || currentPotFile == null) return;

      DragDropDocImg ddDocImg = sender as DragDropDocImg;
      if (ddDocImg != null && ddDocImg.IsDataPresent(eventArgs.Data)) {
        string[] files = ddDocImg.GetData(eventArgs.Data);
        if (files != null && files.Length > 0) {
          // Rejected files are removed here, and each rejection is reported to the user, before
          // anything is copied.
          files = CheckFilesToCopy(ddDocImg, files);
          if (files.Length > 0) {
            ddDocImg.Files = files;

            // prgDlgDocImg is a field, so the progress and completion handlers can update and
            // close this same dialog.
            prgDlgDocImg = new ProgressDialog();
            prgDlgDocImg.Modal = true;
            prgDlgDocImg.CancelButton = false;
            prgDlgDocImg.CompactPaths = true;
            OperatingSystem osInfo = System.Environment.OSVersion;
            // Marquee mode is used only when the OS major version is 6 or higher.
            if (osInfo.Version.Major >= 6) {
              prgDlgDocImg.Marquee = true;
            }
            prgDlgDocImg.Show(this);

            // The DragDropDocImg, with its Files now filtered, is passed as the background
            // worker's argument.
            bgwDncnetInput.RunWorkerAsync(ddDocImg);
          }
        }
        else {
          MessageBox.Show(this, Globals.Lang.GetMsg("msg_GeneralError", "No file to drag & drop"), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
      }
      else {
        // A sender that is not a DragDropDocImg, or data it does not recognise, refuses the drop.
        eventArgs.Effect = DragDropEffects.None;
      }
    }

    private void DragDropRight(object sender, DragDropRightEventArgs eventArgs) {
      // The right defaults to false and becomes true only in COPY_AND_LINK or ONLY_COPY mode,
      // outside an archive directory, when the user holds level 1 on this pot.
      eventArgs.HasRight = false;
      if (currentServer == null || currentPot == null) return;

      MainInterface.ModeAddDoc modeAddDoc = GetModeAddDoc();
      if (modeAddDoc == MainInterface.ModeAddDoc.COPY_AND_LINK || modeAddDoc == MainInterface.ModeAddDoc.ONLY_COPY) {
        // On peut déposer un fichier dans un sous-répertoire.
        if (!currentPot.IsArchiveDir) {
          int nNiv = 1;
          string potName = currentPot.Name;
          bool hasRight = Globals.HasDncLevelRight(this, currentServer.Id, potName, nNiv, false, true);
          eventArgs.HasRight = hasRight;
        }
      }
    }

    private string[] CheckFilesToCopy(DragDropDocImg ddDocImg, string[] filePaths) {
      var filteredFiles = new List<string>(filePaths.Length);
      // Returns an empty array when there is no server or no selected file.
      if (currentServer == null || currentPotFile == null) return filteredFiles.ToArray();

      // Each copy is named "<selected file without extension>_<dropped name>". For example, with
      // selected file "P100" and dropped "plan.pdf", the copy is "P100_plan.pdf" in the pot's doc
      // or image directory.
      string docImgPrefix = currentPotFile.FileNameWithoutExt + "_";
      foreach (string fnc in filePaths) {
        string path;
        string msgNotOverwrite;
        if (ddDocImg.DocImgType == DragDropDocImg.DragDropDocImgType.DOC) {
          // Extensions are compared case-insensitively against the list for the drop type. A file
          // that is not allowed is reported and skipped.
          if (docExtensionList.Contains(Path.GetExtension(fnc), StringComparer.OrdinalIgnoreCase)) {
            path = Path.Combine(currentPotFile.DncPot.DncDocPath, docImgPrefix + Path.GetFileName(fnc));
            msgNotOverwrite = Globals.Lang.GetMsg("msg_128", Path.GetFileName(fnc));
          }
          else {
            string msgNonAutoriseExt = Globals.Lang.GetMsg("msg_130", Path.GetExtension(fnc), Path.GetFileName(fnc), string.Join(", ", docExtensionList));
            MessageBox.Show(this, msgNonAutoriseExt, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            continue;
          }
        }
        else {
          if (imgExtensionList.Contains(Path.GetExtension(fnc), StringComparer.OrdinalIgnoreCase)) {
            path = Path.Combine(currentPotFile.DncPot.DncImgPath, docImgPrefix + Path.GetFileName(fnc));
            msgNotOverwrite = Globals.Lang.GetMsg("msg_129", Path.GetFileName(fnc));
          }
          else {
            string msgNonAutoriseExt = Globals.Lang.GetMsg("msg_131", Path.GetExtension(fnc), Path.GetFileName(fnc), string.Join(", ", imgExtensionList));
            MessageBox.Show(this, msgNonAutoriseExt, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            continue;
          }
        }

        // A target that already exists is reported and skipped, so nothing is overwritten.
        if (File.Exists(path)) {
          MessageBox.Show(this, msgNotOverwrite, Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        else {
          filteredFiles.Add(fnc);
        }
      }

      return filteredFiles.ToArray();
    }

    private void CopyFilesIntoDncInput(object sender, DoWorkEventArgs eventArgs) {
      // This runs on the worker thread, so the UI is reached only through ReportProgress and
      // Invoke.
      if (currentServer == null || currentPotFile == null) return;

      BackgroundWorker worker = sender as BackgroundWorker;
      DragDropDocImg ddDocImg = eventArgs.Argument as DragDropDocImg;
      if (worker != null && ddDocImg != null) {
        string[] files = ddDocImg.Files;

        string dncInputDir = currentServer.InputDir;
        string docImgPrefix = currentPotFile.FileNameWithoutExt + "_";
        int progressPercentage = 1;
        FileHelper fh = new FileHelper(currentServer);
        Stopwatch sw = new Stopwatch();
        foreach (string sourceFile in files) {

          // The reported value is the 1-based index of the file about to be copied.
          // ProgressCopyFilesIntoDncInput subtracts one to find its name, so the third file
          // reports 3 and shows files[2].
          worker.ReportProgress(progressPercentage, files);  // Passage de somme comme UserState permettra d'exploiter les files lors du ProgressChanged
          progressPercentage++;   // Il faut que le valeur soit différente pour chaque appel à ReportProgress sinon le Progress.. ne sera pas appelé
          Application.DoEvents();

          sw.Restart();
          try {
            // The file is copied into the server input directory, staged through the temp
            // directory, under the prefixed name.
            fh.CopyToDncnetIWithLock(sourceFile, dncInputDir, currentServer.TempDir, docImgPrefix + Path.GetFileName(sourceFile));
          }
          catch (Exception ex) {
            string msg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
            // A failed copy is shown on the UI thread through Invoke, and the loop goes on with
            // the next file.
            this.Invoke((Action)(() => MessageBox.Show(this, Globals.Lang.GetMsg("msg_51", Path.GetFileName(sourceFile), msg), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error)));
          }
          sw.Stop();
          // Rallonge pour que l'icône reste un peu plus en avant-plan. Laisse le temps physique au fichier de traverser
          // le réseau réel vers le serveur dnc.
          if (sw.ElapsedMilliseconds < 750)
            Thread.Sleep(750);
        }
      }
    }

    private void ProgressCopyFilesIntoDncInput(object sender, ProgressChangedEventArgs eventArgs) {
      if (prgDlgDocImg != null) {
        var files = eventArgs.UserState as string[];
        if (files != null) {
          int progressPercentage = eventArgs.ProgressPercentage;
          prgDlgDocImg.Line1 = Globals.Lang.GetMsg("msg_126", Path.GetFileName(files[progressPercentage - 1]));
          prgDlgDocImg.Line2 = Globals.Lang.GetMsg("msg_127", eventArgs.ProgressPercentage.ToString(), files.Length.ToString());
        }
      }
    }

    private void EndCopyFileIntoDncInput(object sender, RunWorkerCompletedEventArgs eventArgs) {
      if (prgDlgDocImg != null) {
        // The dialog is closed on completion whether the copies succeeded or not.
        prgDlgDocImg.Close();
      }
    }
    #endregion

    #region Managed Column Sort
    /// <summary>
    /// Code correspondant à dgvIso (Avec cIso défini SortMode == DataGridViewColumnSortMode.Programmatic)
    /// Ceci permet de garder un Filtre et un Tri en même temps
    /// Note que cette facilité pourrait être utilisé partout en mettant dgvX.DataSource = new DataView(datatableX);
    /// Il faudrait juste ajuster les requètes de modification des propriétés en cascades selon les évènements dgvX (ex: btnRefresh)
    /// </summary>
    private void dgvIso_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs eventArgs) {
      // Only cIso and cSousPot are handled, and only when their sort mode is Programmatic. Clicks
      // on other headers change nothing.
      if (dgvIso == sender) {
        DataGridViewColumn colDgvIso = dgvIso.Columns[eventArgs.ColumnIndex];
        // Note: Il serait probablement mieux de vérifier colDgvIso.HeaderCell.ColumnName == "cIso" meais cela affecte la règle CA1506 de Code Analysis.
        if (colDgvIso.Name == "cIso" && colDgvIso.SortMode == DataGridViewColumnSortMode.Programmatic
         || colDgvIso.Name == "cSousPot" && colDgvIso.SortMode == DataGridViewColumnSortMode.Programmatic) {

          ListSortDirection sortDirection;
          DataGridViewColumn colPreviouslySortedColumn = dgvIso.SortedColumn;
          // A first sort, or a switch to another column, starts in ascending order and clears the
          // previous column's glyph. Clicking the same column again flips the order.
          if (colPreviouslySortedColumn == null) {
            sortDirection = ListSortDirection.Ascending;
          }
          else if (colPreviouslySortedColumn == colDgvIso) {
            sortDirection = dgvIso.SortOrder == SortOrder.Ascending ? ListSortDirection.Descending : ListSortDirection.Ascending;
          }
          else {
            // Reset the previous sorted column
            sortDirection = ListSortDirection.Ascending;
            colPreviouslySortedColumn.HeaderCell.SortGlyphDirection = SortOrder.None;
          }

          DataView dataView = dgvIso.DataSource as DataView;
          if (dataView != null) {
            // Sorting through the DataView keeps any row filter on it. The other column is always
            // the ascending secondary key; for example, clicking cIso twice gives "[cIso] DESC,
            // [cSousPot] ASC".
            string currentFilter = dataView.Sort;

            if (colDgvIso.Name == "cIso") {
              currentFilter = "[cIso] " + ((sortDirection == ListSortDirection.Ascending) ? "ASC" : "DESC") + ", [cSousPot] ASC";
            }
            else if (colDgvIso.Name == "cSousPot") {
              currentFilter = "[cSousPot] " + ((sortDirection == ListSortDirection.Ascending) ? "ASC" : "DESC") + ", [cIso] ASC";
            }

            dataView.Sort = currentFilter;
          }

          // The glyph is set even when the data source is not a DataView and no sort took place.
          colDgvIso.HeaderCell.SortGlyphDirection = sortDirection == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }
      }

      return;
    }
    #endregion

    #region Iso utilities
    private bool IsSelectedIsoFileInSubPool() {
      bool isSelectedIsoFileInSubPool;
      // A null or empty selection counts as not in a sub-pool. Otherwise any backslash counts:
      // "SUB\A" is true and "A" is false.
      if (string.IsNullOrEmpty(selectedIsoFile)) {
        isSelectedIsoFileInSubPool = false;
      }
      else {
        isSelectedIsoFileInSubPool = selectedIsoFile.Contains("\\");
      }
      return isSelectedIsoFileInSubPool;
    }
    #endregion
  }
}
