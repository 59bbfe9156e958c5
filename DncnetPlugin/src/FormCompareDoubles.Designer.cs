using System;
using System.Windows.Forms;
using syreTix;

namespace DncnetPlugin
{
    partial class FormCompareDoubles : Form
    {
        internal const string CORRECTION3D_MARKER = "ICAML3=ON";

        DblFile dblFile = null;
        MainInterface owner = null;
        DncPot pot = null;

        bool OneShot = true;
        bool iCAML3On = false;
        string iCAML3Err = string.Empty;

        public FormCompareDoubles(DblFile aDblFile, DncPot aPot, MainInterface aOwner)
        {
            InitializeComponent();

            dblFile = aDblFile;
            dblFile.IsZipCompressed = dblFile.IsZipCompressedData();

            pot = aPot;
            owner = aOwner;

            ssrtbNew.ReadOnly = true;
            ssrtbNew.BackColor = System.Drawing.Color.White;
            ssrtbOld.ReadOnly = true;
            ssrtbOld.BackColor = System.Drawing.Color.White;
        }

        private void FormCompareDoubles_Load(object sender, EventArgs e)
        {
            OneShot = true;

            bool signaled = false;
            // Si le mode double opérateur est positionné (ou le mode récurrence quotidienne),
            // on recherche ICAML3ON ou ICAML3ERR dans le programme à l'écran.
            //
            // Si le mode récurrence WW est positionné,
            // on recherche ICAML3ON ET le numéro de programme dans Status.log pour ne proposer
            // la correction que dans le cas où le programme en cours de gestion par l'automate
            // est le programme qui vient de terminer.
            //
            if ((Globals.PluginParams.Correction3DDoubleMode == 1) ||
                (Globals.PluginParams.Correction3DDoubleMode == 2))
            {
                if (dblFile.IsZipCompressed == false)
                {
                    if (SearchForCorrection3DMarker() == false)
                    {
                        Close();
                        return;
                    }
                    if (Globals.PluginParams.Correction3DDoubleMode == 2)
                    {
                        if (iCAML3On)
                        {
                            string idProgram = GetIdProgram();
                            string articleFromStatusLog = ReadArticleFromStatusLog();
                            if (false == String.IsNullOrEmpty(articleFromStatusLog))
                            {
                                signaled = (iCAML3On &&
                                            idProgram.Equals(
                                            articleFromStatusLog,
                                            StringComparison.OrdinalIgnoreCase));
                            }
                        }
                    }
                    else
                    {
                        signaled = iCAML3On;
                    }
                }
            }

            Globals.SetFormLanguage(this, "lModifiedDateOld", "lModifiedDateNew", "btnKeepNew");

            // Correction 3D procedure if signaled
            //
            if (signaled)
            {
                if (string.IsNullOrEmpty(iCAML3Err)) //Correction 3D
                {

                    btnKeepNew.Click += Correction3D_Click;
                    btnKeepNew.Text = Globals.Lang.GetMsg("msg_122");
                    toolTipMain.SetToolTip(btnKeepNew, Globals.Lang.GetMsg("msg_118", dblFile.FileNameWithoutExt));
                    btnKeepOld.Click += DeleteNew_Click;
                }
                else //Correction 3D err
                {
                    btnKeepNew.Click += Correction3DErr_Click;
                    btnKeepNew.Text = Globals.Lang.GetMsg("msg_123");
                    btnKeepOld.Visible = false;
                }
            }
            else
            {
                btnKeepNew.Click += KeepNew_Click;
                btnKeepNew.Text = Globals.Lang.GetMsg("btnKeepNew");
                btnKeepOld.Click += btnKeepOld_Click;
            }

            this.Text = String.Format("{0} - {1}", Globals.Lang.GetMsg("FormCompareDoubles"), dblFile.FileNameWithoutExt);
            lModifiedDateNew.Text = String.Format("{0}: {1}", Globals.Lang.GetMsg("cDateModif"), dblFile.FileLastWriteTime.ToString());
            if (System.IO.File.Exists(dblFile.PotFile.FilePath))
            {
                System.IO.FileInfo fileInfo = new System.IO.FileInfo(dblFile.PotFile.FilePath);
                lModifiedDateOld.Text = String.Format("{0}: {1}", Globals.Lang.GetMsg("cDateModif"), fileInfo.LastWriteTime.ToString());
            }
            else
                lModifiedDateOld.Text = String.Empty;

            SetInterface();
            dblFile.BgwGetText.RunWorkerCompleted += BgwGetText_RunWorkerCompleted;
            StartBackGroundGetText();
        }

        private void StartBackGroundGetText()
        {
            if (dblFile.BgwGetText.IsBusy)
                return;
            Cursor.Current = Cursors.WaitCursor;
            pbarRead.Style = ProgressBarStyle.Marquee;
            dblFile.BgwGetText.RunWorkerAsync();
        }

        private void FormCompareDoubles_Resize(object sender, EventArgs e)
        {
            SetInterface();
        }

        private void SetInterface()
        {
            gbNew.Width = pTop.Width / 2;
            btnKeepOld.Left = pTop.Width / 2;
        }

        private void BgwGetText_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            DblTextResult textResult = (e.Result as DblTextResult);

            if (textResult == null)
            {
                MessageBox.Show(
                    Globals.Lang.GetMsg("msg_6", "Work of Comparer returns null or result is not of type DblTextResult."),
                    Globals.Lang.GetMsg("warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            int diffLinesNb = textResult.FirstDiffLine;
            int firstDiffLineNr = textResult.LineToShow;
            string resMess = textResult.ErrMsg;

            ssrtbNew.Text = textResult.StrNew;
            ssrtbOld.Text = textResult.StrOld;

            try
            {
                int linenb1 = 0;
                int linenb2 = 0;

                if (string.IsNullOrEmpty(resMess))
                {
                    if (diffLinesNb > 0 && firstDiffLineNr > -1)
                    {
                        linenb1 = firstDiffLineNr;
                        linenb2 = firstDiffLineNr;
                        if (linenb1 > ssrtbNew.Lines.Length - 1) linenb1 = ssrtbNew.Lines.Length - 1;
                        if (linenb1 < 0) linenb1 = 0;
                        if (linenb2 > ssrtbOld.Lines.Length - 1) linenb2 = ssrtbOld.Lines.Length - 1;
                        if (linenb2 < 0) linenb2 = 0;

                        if (ssrtbNew.Lines.Length != 0 && linenb1 < ssrtbNew.Lines.Length)// GERER LE CAS OU FICHIER VIDE
                        {
                            ssrtbNew.Select(ssrtbNew.GetFirstCharIndexFromLine(linenb1), ssrtbNew.Lines[linenb1].Length);
                            ssrtbNew.SelectionBackColor = System.Drawing.Color.Yellow;
                            ssrtbNew.Select(ssrtbNew.GetFirstCharIndexFromLine(linenb1), 0);
                        }
                        else
                        {
                            if (textResult.StrNew.Length == 0)
                            {
                                ssrtbNew.Text = string.Empty;
                            }
                            else
                            {
                                ssrtbNew.Text = Globals.Lang.GetMsg("msg_155_ContentNotDisplayable");
                            }
                            ssrtbNew.Select(0, 0);
                        }
                        ssrtbNew.ScrollToCaret();

                        if (ssrtbOld.Lines.Length != 0 && linenb2 < ssrtbOld.Lines.Length)// GERER LE CAS OU FICHIER VIDE
                        {
                            ssrtbOld.Select(ssrtbOld.GetFirstCharIndexFromLine(linenb2), ssrtbOld.Lines[linenb2].Length);
                            ssrtbOld.SelectionBackColor = System.Drawing.Color.Red;
                            ssrtbOld.Select(ssrtbOld.GetFirstCharIndexFromLine(linenb2), 0);
                        }
                        else
                        {
                            if (textResult.StrOld.Length == 0)
                            {
                                ssrtbOld.Text = string.Empty;
                            }
                            else
                            {
                                ssrtbOld.Text = Globals.Lang.GetMsg("msg_155_ContentNotDisplayable");
                            }
                            ssrtbOld.Select(0, 0);
                        }
                        ssrtbOld.ScrollToCaret();

                        lLineCount.Text = Globals.Lang.GetMsg("txt_1", diffLinesNb.ToString("#,#"));
                    }
                    else
                    {
                        lLineCount.Text = "";

                        if (diffLinesNb == 0 && !dblFile.IsZipCompressed && !dblFile.PotFile.IsZipCompressed)
                        {
                            MessageBox.Show(Globals.Lang.GetMsg("msg_20"));
                        }
                    }
                }
                else
                {
                    MessageBox.Show(
                        Globals.Lang.GetMsg("msg_6", resMess),
                        Globals.Lang.GetMsg("warning"),
                        MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception ex)
            {
                string errMess = ((ex.InnerException == null) ? ex.Message : ex.InnerException.Message);
                MessageBox.Show(
                    Globals.Lang.GetMsg("msg_6", errMess),
                    Globals.Lang.GetMsg("warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
                pbarRead.Style = ProgressBarStyle.Blocks;
                btnKeepNew.Focus();
            }
        }

        private void FormCompareDoubles_FormClosed(object sender, FormClosedEventArgs e)
        {
            dblFile.BgwGetText.RunWorkerCompleted -= BgwGetText_RunWorkerCompleted;
        }

        private void btnCompare_Click(object sender, EventArgs e)
        {
            if (!dblFile.IsZipCompressed && !dblFile.PotFile.IsZipCompressed)
            {
                int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name);

                if (iLevel >= 0)
                {
                    string lockParam = (iLevel.Equals(0) ? " -wl " : string.Empty);

                    string mergeParam = (pot.MergeRightRO ? " -wr " : string.Empty);

                    // L'automate genere les programmes à corriger en dncKarel alors que les programmes de production sont en iCAM
                    // On corrige la specification actuellement (les marqueurs sont générés en iCAM à la place de Karel)
                    if (iCAML3On)
                    {
                        lockParam = " -wl ";
                        mergeParam = " -wr ";
                    }

                    Globals.CompareIsoFiles(dblFile, System.IO.Path.GetDirectoryName(dblFile.PotFile.FilePath), dblFile.PotFile.FileName, gbNew.Text, gbOrig.Text, lockParam, mergeParam);
                    StartBackGroundGetText(); // REFRESH
                }
                else
                {
                    string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) ||
                                      Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ?
                                      String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;

                    MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            else
            {
                // Zipped file
                string strExePath = string.Format(@"{0}\dncnet_app\Compare{1}.exe", dblFile.DncPot.Serveur.BinDir, dblFile.DncPot.Name);
                if (System.IO.File.Exists(strExePath))
                {
                    System.Collections.Generic.List<string> lstArgs = new System.Collections.Generic.List<string>();
                    lstArgs.Add(dblFile.DncPot.Name);
                    lstArgs.Add(dblFile.PotFile.FilePath);
                    lstArgs.Add(dblFile.FilePath);
                    lstArgs.Add(dblFile.DncPot.Serveur.BinDir);
                    lstArgs.Add(Globals.Lang.Lang.ToString());
                    Utils.Shell(strExePath, lstArgs.ToArray());
                }
                else
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_31", strExePath), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        IndexYesNo ReadIndexYesNo(string dncPath)
        {
            return ReadIndexYesNo(dncPath, "IndexYesNo");
        }

        IndexYesNo ReadIndexYesNo(string dncPath, string filename)
        {
            IndexYesNo iYesNo = null;

            string iYesNoPath = System.IO.Path.Combine(dncPath, filename);
            if (System.IO.File.Exists(iYesNoPath))
            {
                try
                {
                    iYesNo = new IndexYesNo(iYesNoPath);
                }
                catch (Exception ex)
                {
                    Globals.LogSystem.WriteLog("ReadIndexYesNo Error :: " + ((ex.InnerException == null) ? ex.Message : ex.InnerException.Message), true);
                }
            }

            return iYesNo;
        }

        IndexYesNo.UserResponseResult AskForIndexing(IndexYesNo indexYesNo)
        {
            IndexYesNo.UserResponseResult result = IndexYesNo.UserResponseResult.NONE;

            if (indexYesNo != null)
            {
                string MessageText = indexYesNo.MessageText;
                if (string.IsNullOrWhiteSpace(MessageText))
                {
                    MessageText = Globals.Lang.GetMsg("msg_96");
                }

                string MessageTitle = indexYesNo.MessageTitle;
                if (string.IsNullOrWhiteSpace(MessageTitle))
                {
                    MessageTitle = Globals.Lang.GetMsg("msg_95");
                }

                DialogResult dr = MessageBox.Show(MessageText, MessageTitle, MessageBoxButtons.YesNo);
                if (dr == DialogResult.Yes)
                {
                    result = IndexYesNo.UserResponseResult.YES;
                }
                else if (dr == DialogResult.No)
                {
                    result = IndexYesNo.UserResponseResult.NO;
                }
            }

            return result;
        }

        private void KeepNew_Click(object sender, EventArgs eventArgs)
        {
            int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);

            if (iLevel >= 2)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_4", dblFile.FileNameWithoutExt), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    string strErr;

                    DblFile.ContentFilter contentFilter = null;
                    string[] dncParams = dblFile.DncPot.DncParams;
                    if ((dncParams != null) && (dncParams.Length > 62) && dncParams[62].Equals("2")) //MicroVu
                    {
                        //Read Marq
                        string marqstart = dblFile.DncPot.StartComm;
                        string marqEnd = dblFile.DncPot.EndComm;
                        ContentFilterForMicroVu filterMicroVu = new ContentFilterForMicroVu(marqstart, marqEnd);
                        contentFilter = new DblFile.ContentFilter(filterMicroVu.FilterContent);
                    }

                    IndexYesNo indexYesNo = ReadIndexYesNo(dblFile.DncPot.DncPath);
                    if ((indexYesNo != null) && (indexYesNo.Cause == IndexYesNo.IndexYesNoCause.ASK_YES))
                    {
                        indexYesNo.UserResponse = AskForIndexing(indexYesNo);
                    }

                    if (dblFile.KeepNew(contentFilter, indexYesNo, out strErr))
                    {
                        string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) ||
                                          Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ?
                                          Globals.UserLogin.LoggedUserName : String.Empty;

                        owner.MsgLog(strUser, dblFile.DncPot.Name, 2, dblFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_11"));

                        this.Close();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_6", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) ||
                                  Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ?
                                  String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;

                MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void Correction3DErr_Click(object sender, EventArgs e)
        {
            int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);
            int minRightLevelCorrection3D = Globals.PluginParams.RightLevelForCorrection3D;

            if (iLevel >= minRightLevelCorrection3D)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_5", dblFile.FileNameWithoutExt), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    string strErr;
                    if (dblFile.DeleteNew(out strErr))
                    {
                        string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? Globals.UserLogin.LoggedUserName : String.Empty;
                        owner.MsgLog(strUser, dblFile.DncPot.Name, 3, dblFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_12"));
                        Close();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_6", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void Correction3D_Click(object sender, EventArgs e)
        {
            int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);
            int minRightLevelCorrection3D = Globals.PluginParams.RightLevelForCorrection3D;

            if (iLevel >= minRightLevelCorrection3D)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_118", dblFile.FileNameWithoutExt).Replace(Environment.NewLine, ""), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    DblFile.ContentFilter contentFilter = null;
                    string[] dncParams = dblFile.DncPot.DncParams;
                    if ((dncParams != null) && (dncParams.Length > 62) && dncParams[62].Equals("2")) //MicroVu
                    {
                        //Read Marq
                        string marqstart = dblFile.DncPot.StartComm;
                        string marqEnd = dblFile.DncPot.EndComm;
                        ContentFilterForMicroVu filterMicroVu = new ContentFilterForMicroVu(marqstart, marqEnd);
                        contentFilter = new DblFile.ContentFilter(filterMicroVu.FilterContent);
                    }

                    IndexYesNo indexYesNo = ReadIndexYesNo(dblFile.DncPot.DncPath, "IndexYesNo3D");
                    if ((indexYesNo != null) && (indexYesNo.Cause == IndexYesNo.IndexYesNoCause.ASK_YES))
                    {
                        indexYesNo.UserResponse = AskForIndexing(indexYesNo);
                    }

                    string strErr;
                    if (dblFile.KeepNew(contentFilter, indexYesNo, out strErr))
                    {
                        string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? Globals.UserLogin.LoggedUserName : String.Empty;
                        owner.MsgLog(strUser, dblFile.DncPot.Name, 2, dblFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_119"));
                        
                        Close();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_120", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void btnKeepOld_Click(object sender, EventArgs e)
        {
            int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);

            if (iLevel >= 2)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_5", dblFile.FileNameWithoutExt), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    string strErr;

                    if (dblFile.KeepOld(out strErr))
                    {
                        string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) ||
                                          Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ?
                                          Globals.UserLogin.LoggedUserName : String.Empty;

                        owner.MsgLog(strUser, dblFile.DncPot.Name, 3, dblFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_12"));

                        this.Close();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_6", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) ||
                                  Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ?
                                  String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;

                MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void DeleteNew_Click(object sender, EventArgs e)
        {
            int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);

            if (iLevel >= 1)
            {
                if (MessageBox.Show(Globals.Lang.GetMsg("msg_5", dblFile.FileNameWithoutExt), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo) == DialogResult.Yes)
                {
                    string strErr;
                    if (dblFile.DeleteNew(out strErr))
                    {
                        string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? Globals.UserLogin.LoggedUserName : String.Empty;
                        owner.MsgLog(strUser, dblFile.DncPot.Name, 3, dblFile.FileNameWithoutExt, Globals.Lang.GetMsg("msg_12"));
                        Close();
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_6", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                }
            }
            else
            {
                string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? String.Format("({0})", Globals.UserLogin.LoggedUserName) : String.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void btnEditNew_Click(object sender, EventArgs e)
        {
            if (!dblFile.IsZipCompressed && !dblFile.PotFile.IsZipCompressed)
            {
                string strErr;
                int iLevel = Globals.Mdp.GetRightLevel(brideRia.Enumerations.RightType.Dnc, dblFile.DncPot.Serveur.Id, dblFile.DncPot.Name, true);
                int minLevel = (Globals.PluginParams.EditorIsDncnetEdit ? 0 : 1);

                if (iLevel >= minLevel)
                {
                    PotFile editFile = new PotFile(this.pot, dblFile.FilePath);
                    if (editFile.EditWithoutLock((iLevel.Equals(0)), out strErr))
                    {
                        dblFile.KeepOld(out strErr);
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_10", strErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);

                    }
                }
                else
                {
                    string strUser = ((Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.TRUE)) || Globals.UserLogin.ICAMUsers.Equals(brideRia.Enumerations.UserType.AD)) ? Globals.UserLogin.LoggedUserName : "<>";
                    MessageBox.Show(Globals.Lang.GetMsg("msg_30", strUser), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                DialogResult = DialogResult.Cancel;
            }
        }

        private void btnAnnule_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void FormCompareDoubles_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.F5:
                    StartBackGroundGetText();
                    break;
            }
        }

        private void ssrtbNew_hScroll(System.Windows.Forms.Message message)
        {
            message.HWnd = ssrtbOld.Handle;
            ssrtbOld.PubWndProc(ref message);
        }

        private void ssrtbOld_hScroll(System.Windows.Forms.Message message)
        {
            message.HWnd = ssrtbNew.Handle;
            ssrtbNew.PubWndProc(ref message);
        }

        private void ssrtbNew_vScroll(System.Windows.Forms.Message message)
        {
            message.HWnd = ssrtbOld.Handle;
            ssrtbOld.PubWndProc(ref message);
        }

        private void ssrtbOld_vScroll(System.Windows.Forms.Message message)
        {
            message.HWnd = ssrtbNew.Handle;
            ssrtbNew.PubWndProc(ref message);
        }

        //
        // PATCH 01/2018 - Marqueur de correction 3D
        //
        private bool SearchForCorrection3DMarker()
        {
            bool success = true;
            try
            {
                string[] myFile = Utils.WriteSafeFileReadAllLines(dblFile.FilePath, System.Text.Encoding.Default);

                bool iCAMErrStatusFound = false;  // y a t il un marqueur ICAMERR dans le fichier
                iCAML3On = false;
                iCAML3Err = string.Empty;
                string endComm = dblFile.DncPot.EndComm.Trim();
                string marqueur3D = dblFile.DncPot.StartComm + CORRECTION3D_MARKER + dblFile.DncPot.EndComm;
                string iCAMErrTag = dblFile.DncPot.StartComm + "ICAML3ERR=";

                foreach (string strLine in myFile)
                {
                    string str = strLine.Trim();

                    // 1 - chercher marqueur correction 3D
                    if (!iCAML3On)
                    {
                        int pos = str.IndexOf(marqueur3D, StringComparison.OrdinalIgnoreCase);
                        if (pos >= 0)
                        {
                            iCAML3On = true;
                        }
                    }
                    // 2 - chercher marqueur ICAMERR
                    if (!iCAMErrStatusFound)
                    {
                        int pos = str.IndexOf(iCAMErrTag, StringComparison.OrdinalIgnoreCase);
                        if (pos >= 0)
                        {
                            if(string.IsNullOrEmpty(endComm))
                            {
                                // cas où il n'y a pas de balise de fin, c'est +simple
                                iCAMErrStatusFound = true;
                                iCAML3Err = str.Substring(pos + iCAMErrTag.Length);
                            }
                            else if(str.EndsWith(endComm, StringComparison.OrdinalIgnoreCase))
                            {
                                // cas où il y a une balise de fin
                                iCAMErrStatusFound = true;
                                iCAML3Err = str.Substring(pos + iCAMErrTag.Length, str.Length - (pos + iCAMErrTag.Length + endComm.Length));
                            }
                        }
                    }
                }
            }
            catch (System.IO.FileNotFoundException)
            {
                success = false;
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_117", dblFile.FileNameWithoutExt), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            catch (Exception ex)
            {
                success = false;
                string strErr = ((ex.InnerException == null) ? ex.Message : ex.InnerException.Message);
                MessageBox.Show(this, Globals.Lang.GetMsg("msg_GeneralError", strErr), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return success;
        }

        private void FormCompareDoubles_Activated(object sender, EventArgs e)
        {
            if (OneShot == true)
            {
                OneShot = false;
                //afficher un message erreur après affichage
                if (iCAML3On == true && !string.IsNullOrEmpty(iCAML3Err) == true)
                {
                    string msgErr = iCAML3Err;
                    if (msgErr.StartsWith("$W$", StringComparison.OrdinalIgnoreCase))
                    {
                        msgErr = msgErr.Substring(3);
                        MessageBox.Show(Globals.Lang.GetMsg("msg_125", msgErr), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("msg_124", msgErr), Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
        }

        private string GetIdProgram()
        {
            // We want to get NumeroProgramme
            return dblFile.FileNameWithoutExt.Substring((pot.Name + "-").Length);
        }

        private string ReadArticleFromStatusLog()
        {
            string article = null;

            string articleSeparator = ReadArticleSeparator();
            if (articleSeparator != null)
            {
                string[] fileStatusLog = ReadFileStatusLog();

                if (fileStatusLog != null && fileStatusLog.Length > 3)
                {
                    string value = fileStatusLog[3];
                    if (value != null)
                    {
                        value = value.Trim();
                        articleSeparator = articleSeparator.Trim();
                        if (articleSeparator == "")
                        {
                            article = value;
                        }
                        else
                        {
                            int positionOfTheArticle = Globals.PluginParams.ArticlePosition;
                            if (positionOfTheArticle > 0)
                            {
                                //Token value dans Status.log par son séparateur
                                string[] tokens = value.Split(new string[] { articleSeparator }, StringSplitOptions.None);
                                //Si il y a assez de token
                                if (positionOfTheArticle <= tokens.Length)
                                {
                                    article = tokens[positionOfTheArticle - 1];
                                }
                                else
                                {
                                    MessageBox.Show("The parameter ArticlePosition is not defined correctly", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                }
                            }
                            else
                            {
                                MessageBox.Show("The parameter ArticlePosition is not defined correctly", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                        }
                    }
                }
                else if (fileStatusLog == null)
                {
                    MessageBox.Show("An error is occured during status.log reading.", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    // If the array doesn't have enough value
                    MessageBox.Show("The format of the file status.log is not valid.", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                MessageBox.Show("An error is occured during bdenet.ini reading. Cannot find ArticleSeparator parameter.", Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return article;
        }

        /// <summary>
        /// Read Status.log
        /// </summary>
        /// <returns>
        /// null : an error occured
        /// ! null : content of the file
        /// </returns>
        private string[] ReadFileStatusLog()
        {
            string[] fileContent = null;

            string pathStatus = System.IO.Path.Combine(pot.DataDir, pot.Name, pot.Name + "-Status.log");
            if (System.IO.File.Exists(pathStatus))
            {
                try
                {
                    fileContent = Utils.WriteSafeFileReadAllLines(pathStatus, System.Text.Encoding.Default);
                }
                catch
                {
                    fileContent = null;
                }
            }

            return fileContent;
        }

        /// <summary>
        /// Read bdenet.ini
        /// </summary>
        /// <returns>
        /// null : an error occured
        /// ! null : content of parameter ArticleSeparator
        /// </returns>
        string ReadArticleSeparator()
        {
            string result = null;
            try
            {
                Init pini = new Init(System.IO.Path.Combine(pot.Serveur.BinDir, "bdenet.ini"), true, false);

                string separator;
                if (pini.TryGetParamValue("ARTICLELINESEPARATOR", out separator))
                {
                    result = separator;
                }
                else
                {
                    result = String.Empty;
                }
            }
            catch
            {
                result = null;
            }
            return result;
        }
    }
}
