/*
 * Lists the files of one pot found in a server's trash directory, previews the selected file's
 * text, and lets the user copy a file back to the server's input directory or delete one or more
 * files. On Load, labels are localized, Init builds a DataTable that the grid shows through its
 * DefaultView, and LoadData fills it from the trash directory. Changing the selection sets
 * currentTrashFile, which the recover handler reads, and enables or disables the buttons. Recover
 * and delete also act on a companion text file whose name is built from the pot name, file name,
 * trash date and an extension association. Both then reload the grid and keep the row position.
 */
using DncnetPlugin.Properties;
using brideRia.Enumerations;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace DncnetPlugin
{
    public class FormRecoverFile : Form
    {

        /// <summary>
        /// Server that supplies InputDir, TrashDir, DataDir and ExtDnc, and copies files back to
        /// the input directory.
        /// </summary>
        readonly Serveur serveur;
        /// <summary>
        /// Pot whose trash files are listed: its Name is matched against each TrashFile's PotName
        /// and prefixes every filter pattern.
        /// </summary>
        readonly DncPot dncPot;
        /// <summary>
        /// Created once by Init with the columns Filename, Date and TrashFile; the grid binds to
        /// its DefaultView, so FilterFiles hides rows without removing them.
        /// </summary>
        private DataTable trashFilesTable;
        /// <summary>
        /// Set only when exactly one row is selected, null otherwise; btnRecover_Click dereferences
        /// it, and the Recover button is enabled only while it is non-null.
        /// </summary>
        private TrashFile currentTrashFile;
        /// <summary>
        /// Receives the log entries written by MsgLog after a recovery.
        /// </summary>
        private readonly IMessageLogger msgLogger;
        IContainer components;
        Panel pTop;
        Panel pBottom;
        SplitContainer splitMiddle;
        TextBox tbText;
        Label lFilesMsg;
        Button btnRecover;
        DataGridView dgvFiles;
        Button btnCancel;
        Label lObjectName;
        TextBox tbFilter;
        Label lFilter;
        DataGridViewTextBoxColumn Filename;
        DataGridViewTextBoxColumn Date;
        /// <summary>
        /// Hidden column holding the TrashFile object itself, read back by the selection handlers.
        /// </summary>
        DataGridViewTextBoxColumn TrashFile;
        Button btnDelete;

        #region Constructeur de la fenêtre

        public FormRecoverFile(Serveur aServeur, DncPot pot, IMessageLogger msgLogger)
        {
            // Builds the controls and wires the event handlers; no data is loaded until the Load
            // event.
            InitializeComponent();   
            this.serveur = aServeur;
            this.dncPot = pot;
            this.msgLogger = msgLogger;
        }

        #endregion

        #region Evenements
        /// <summary>
        /// Evenements associés au chargement du formulaire
        /// </summary>
        private void FormRecoverFile_Load(object sender, EventArgs e)
        {
            //Dispatch des textes 
            dgvFiles.Columns["Filename"].HeaderText = Globals.Lang.GetMsg("chName");
            dgvFiles.Columns["Date"].HeaderText = Globals.Lang.GetMsg("FormRecoverFileDate");
            this.Text = Globals.Lang.GetMsg("FormRecoverFile");
            this.lFilter.Text = Globals.Lang.GetMsg("lFiltre");
            this.btnRecover.Text = Globals.Lang.GetMsg("btnRecover");
            this.btnDelete.Text = Globals.Lang.GetMsg("btnDelete");
            this.btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            // Shows the pot name in the top panel.
            lObjectName.Text = dncPot.Name;
            // Init must run before LoadData, because LoadData uses trashFilesTable without a null
            // check.
            Init();
            LoadData();
        }

       

        /// <summary>
        /// Récupération du fichier dnc sélectionné dans la corbeille (ie. copie vers le dossier
        /// configuré pour ce pot à travers sa clé INPUT_DIR
        /// </summary>
        private void btnRecover_Click(object sender, EventArgs e)
        {
            string errorMessage;
            int currentIndex;
            // Remembers the row position so LoadData can reselect it after the reload; -1 makes it
            // select the first row.
            if (dgvFiles.CurrentRow == null)
            {
                currentIndex = -1;
            }
            else
            {
                currentIndex = dgvFiles.CurrentRow.Index;
            }
            // The restored name is the file name without its trash date, plus the extension of the
            // trash path.
            string localFilePath = serveur.InputDir + "\\" + currentTrashFile.FileNameWithoutDate + Path.GetExtension(currentTrashFile.FilePath); // Ext est en majuscules : sous Linux le nom doit rester celui d'origine
            // On failure only a warning with the file name and error is shown; nothing is logged,
            // but the grid is still reloaded.
            if (!serveur.CopyFile(currentTrashFile.FilePath, localFilePath, out errorMessage))
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_27", currentTrashFile.FileName, errorMessage),
                    "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else
            {
                // Suffix of underscore, eight-digit date, underscore and six-digit time, matching
                // how the companion text file is named in the trash.
                string trashFileDate = currentTrashFile.TrashDate.ToString("_yyyyMMdd_HHmmss");
                string tbDecoSrcExt;
                string errorMsg;
                // When an extension is associated, the log entry is written only if the companion
                // text file exists and is copied; otherwise the main file name is logged directly.
                if (MainInterface.GetTbDecoExtensionAssociation(dncPot, out tbDecoSrcExt, out errorMsg))
                {
                    // Example: pot "P1" and base name "P1-ABC" give "P1-ABC_ABC" plus the
                    // extension; Replace removes every "P1-" occurrence, not just the leading one.
                    string textFilename = $"{dncPot.Name}-{currentTrashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}_{currentTrashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}{tbDecoSrcExt}";
                    // Same name as textFilename with the trash date inserted before the extension,
                    // for example "P1-ABC_ABC" + date suffix + extension.
                    string textTrashFilename = $"{dncPot.Name}-{currentTrashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}_{currentTrashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}{trashFileDate}{tbDecoSrcExt}";
                    string textTrashFilePath = $"{serveur.TrashDir}\\{textTrashFilename}";

                    // Nothing is done for the companion if it is not in the trash.
                    if (File.Exists(textTrashFilePath))
                    {
                        string textLocalFilePath = $"{serveur.InputDir}\\{textFilename}";
                        if (dncPot.Serveur.CopyFile(textTrashFilePath, textLocalFilePath, out errorMsg))
                        {
                            MsgLog(textFilename, Globals.Lang.GetMsg("msg_101", currentTrashFile.FileNameWithoutExt));
                            // Removing the companion from the trash after the copy turns it into a
                            // move; the delete's error message is not checked.
                            dncPot.Serveur.DeleteFile(textTrashFilePath, out errorMsg);
                        }
                    }
                }
                else
                {
                    MsgLog(currentTrashFile.FileNameWithoutDate, Globals.Lang.GetMsg("msg_101", currentTrashFile.FileNameWithoutExt));
                }
            }
            // LoadData clamps the remembered index to the rows still visible.
            LoadData(currentIndex);
        }

        /// <summary>
        /// Evenement associé à la suppression de fichier dnc dans la corbeille
        /// -> un seul ou plusieurs fichiers .
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            string errorMessage = string.Empty;
            // Deleting needs right level 3 or more on this pot and server; otherwise a warning is
            // shown, with the login name added for TRUE and AD users.
            if (Globals.Mdp.GetRightLevel(RightType.Dnc, dncPot.Serveur.Id, dncPot.Name, true) >= 3)
            {
                List<TrashFile> selectedFiles = GetSelectedFiles();
                string sSelectedFiles = string.Join(Environment.NewLine, selectedFiles.Select(f => f.FileName));
                // The message key depends on whether one or several files are selected; every
                // selected name is listed, one per line, and "No" is the default button.
                if (MessageBox.Show(Globals.Lang.GetMsg(selectedFiles.Count > 1 ? "msg_3" : "msg_0",
                    sSelectedFiles), Globals.Lang.GetMsg("question"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                    MessageBoxDefaultButton.Button2) == DialogResult.Yes)
                {
                    int currentIndex;
                    if (dgvFiles.CurrentRow == null)
                    {
                        currentIndex = -1;
                    }
                    else
                    {
                        currentIndex = dgvFiles.CurrentRow.Index;
                    }
                    // Each file is deleted on its own: a failure shows a warning and the loop goes
                    // on with the next file, and only successfully deleted files have their
                    // companion removed.
                    foreach (TrashFile trashFile in selectedFiles)
                    {
                        if (!trashFile.Delete(dncPot, out errorMessage))
                            MessageBox.Show(Globals.Lang.GetMsg("msg_21", trashFile.FileName, errorMessage), Globals.Lang.GetMsg("warning"),
                                MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        else
                        {
                                string tbDecoSrcExt;
                                string errorMsg;
                                // Same date suffix format as in btnRecover_Click, so the companion
                                // name built below matches.
                                string trashFileDate = trashFile.TrashDate.ToString("_yyyyMMdd_HHmmss");
                            if (MainInterface.GetTbDecoExtensionAssociation(dncPot, out tbDecoSrcExt, out errorMsg))
                            {
                               
                                // Built the same way as textTrashFilename in btnRecover_Click.
                                string textTrashFilename = $"{dncPot.Name}-{trashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}_{trashFile.FileNameWithoutDate.Replace(dncPot.Name + "-", "")}{trashFileDate}{tbDecoSrcExt}";
                                string textTrashFilePath = $"{serveur.TrashDir}\\{textTrashFilename}";
                                
                                    if (File.Exists(textTrashFilePath))
                                    {
                                        // The error message of this delete is not checked.
                                        dncPot.Serveur.DeleteFile(textTrashFilePath, out errorMsg);
                                    }
                                   
                            }
                        }
                       
                    }
                    LoadData(currentIndex);
                }
            }
            else
            {
                string additionnalInfo = Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD)
                    ? $"({Globals.UserLogin.LoggedUserName})" : string.Empty;
                MessageBox.Show(Globals.Lang.GetMsg("msg_30", additionnalInfo), Globals.Lang.GetMsg("warning"),
                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
     /// <summary>
     /// Action qui s'execute lors du changement de sélection dans la grille de fichiers
     /// </summary>

     private void dgvFiles_SelectionChanged(object sender, EventArgs e)
     {
         bool fileSizeLimited = false;
         bool fileExistsInDataDir = false;
         lFilesMsg.Text = string.Empty;
         lFilesMsg.ForeColor = Color.Black;
         tbText.ForeColor = Color.Black;
         tbText.Text = string.Empty;
         // Only a single selection loads a preview; with several rows selected, currentTrashFile
         // becomes null, which disables Recover while Delete stays enabled.
         if (dgvFiles.SelectedRows.Count == 1)
         {
             currentTrashFile = (TrashFile)dgvFiles.SelectedRows[0].Cells["TrashFile"].Value;
             // A file with the same base name and ExtDnc extension already in DataDir's DncNet_D
             // folder is flagged in red, and Recover is disabled for it.
             if (File.Exists(serveur.DataDir + "\\DncNet_D\\" + currentTrashFile.FileNameWithoutDate + serveur.ExtDnc))
             {
                 fileExistsInDataDir = true;
                 lFilesMsg.Text = Globals.Lang.GetMsg("msg_7");
                 tbText.ForeColor = Color.Red;
                 lFilesMsg.ForeColor = Color.Red;
             }
             // GetText reports through fileSizeLimited whether the preview was cut short.
             tbText.Text = currentTrashFile.GetText(out fileSizeLimited);
             if (fileSizeLimited)
             {
                 // Adds a " / " separator only when the data directory message is already shown,
                 // so both messages appear on one line.
                 lFilesMsg.Text += string.IsNullOrEmpty(lFilesMsg.Text) ? string.Empty : " / " ;
                 lFilesMsg.Text += Globals.Lang.GetMsg("msg_2",
                     Globals.PluginParams.MaxIsoLines.ToString());
                 lFilesMsg.ForeColor = Color.Red;
             }
         }
         else
         {
             currentTrashFile = null;
         }
         btnRecover.Enabled = currentTrashFile != null && !fileExistsInDataDir;
         btnDelete.Enabled = dgvFiles.SelectedRows.Count >= 1;

     }

     /// <summary>
     /// Effectuer un double clic sur le filtre de texte pour le vider
     /// </summary>
     private void tbFilter_DoubleClick(object sender, EventArgs e)
     {
         tbFilter.Text = string.Empty;
         FilterFiles();
     }

     /// <summary>
     /// Appuyer sur la touche "Entrée" pour appliquer le filtre de texte
     /// </summary>
     private void tbFilter_KeyDown(object sender, KeyEventArgs e)
     {
         if (e.KeyCode == Keys.Return)
         {
             FilterFiles();
             // Stops the Enter key press from reaching the text box once the filter is applied.
             e.SuppressKeyPress = true;
         }
     }
     #endregion

     #region Méthodes privées

     /// <summary>
     ///Recuperer la liste des fichiers sélectionnés dans la grille
     /// </summary>
     private List<TrashFile> GetSelectedFiles()
     {
         // The list follows the order of the grid's SelectedRows collection.
         List<TrashFile> result = new List<TrashFile>();
         foreach (DataGridViewRow row in dgvFiles.SelectedRows)
         {
             result.Add((TrashFile)row.Cells["TrashFile"].Value);
         }
         return result;
     }

     /// <summary>
     /// Filtrer les fichiers affichés en fonction du texte entré dans "Filtre" 
     /// </summary>
     private void FilterFiles()
     {
         
         try
         {
             // Prefix match on pot name, hyphen and user text, with single quotes doubled for the
             // DataView expression; pot "P1" and text "O'K" give the filter "Filename LIKE
             // 'P1-O''K*'".
             string rowFilter =   $"{dncPot.Name}-{tbFilter.Text}".Replace("'", "''") ;
             ((DataView)dgvFiles.DataSource).RowFilter = string.IsNullOrEmpty(rowFilter)
                 ? string.Format("Filename LIKE '{0}'", "*")
                 : string.Format("Filename LIKE '{0}*'", rowFilter);
         }
         catch (EvaluateException)
         {
             // A pattern that the DataView cannot evaluate raises EvaluateException and is
             // reported with the text the user typed.
             MessageBox.Show(Globals.Lang.GetMsg("msg_69", tbFilter.Text), Globals.Lang.GetMsg("warning"),
                 MessageBoxButtons.OK, MessageBoxIcon.Warning);
         }
     }

     /// <summary>
     /// Initialiser le tableau associé à la grille de fichiers si besoin est
     /// </summary>
     private void Init()
     {
         // Later calls do nothing, so the table and its binding are created only once.
         if (trashFilesTable == null)
         {
             trashFilesTable = new DataTable();
            trashFilesTable.BeginInit();
            trashFilesTable.Columns.Add("Filename", typeof(string));
            trashFilesTable.Columns.Add("Date", typeof(DateTime));
            trashFilesTable.Columns.Add("TrashFile", typeof(TrashFile));
            trashFilesTable.EndInit();
            dgvFiles.AutoGenerateColumns = false;
            dgvFiles.DataSource = trashFilesTable.DefaultView;
         }
     }

     /// <summary>
     /// Charger les fichiers de la corbeille
     /// </summary>
     private void LoadData()
     {
         LoadData(-1);
     }

     /// <summary>
     /// Charger les fichiers de la corbeille
     /// et selectionner la ligne specifiée (paramètre currentIndex).
     /// </summary>
     /// <param name="currentIndex">Indice de la ligne à sélectionner. Si inférieur à 0 ou supérieur au nombre de
     /// lignes du tableau, on sélectionnera respectivement la première et la dernière lignes.</param>
     private void LoadData(int currentIndex)
     {
         try
         {
            // BeginLoadData suspends notifications while the rows are rebuilt; the finally block
            // ends it even if reading the directory throws, and the exception still propagates.
            trashFilesTable.BeginLoadData();
            trashFilesTable.Clear();
            tbText.Text = string.Empty;

            //recuperer la liste des fichiers presents
            string trashDirPath = serveur.TrashDir;

            // For the NFS driver every file in the trash is listed; otherwise only files with the
            // server's ExtDnc extension.
            string extensionFilter = dncPot.Driver.Equals("NFS") ? "*.*" : $"*{serveur.ExtDnc}";
            foreach (string filePath in Directory.GetFiles(trashDirPath, extensionFilter))
            {
                TrashFile trashFile = new TrashFile(filePath);
                // Pot names are compared ignoring case, so other pots sharing the trash directory
                // are left out.
                if (trashFile.PotName.Equals(dncPot.Name, StringComparison.CurrentCultureIgnoreCase))
                {
                    trashFilesTable.Rows.Add( trashFile.FileNameWithoutDate, trashFile.TrashDate, trashFile);
                }
            }
            // The filter is reapplied before positioning, so the row count below counts only
            // visible rows.
            FilterFiles();
            // Clamping example: a remembered index of 5 with 3 visible rows selects row 2; -1
            // selects row 0.
            if (dgvFiles.Rows.Count > 0)
            {
                if (currentIndex < 0)
                {
                    currentIndex = 0;
                }
                else if (currentIndex >= dgvFiles.Rows.Count)
                {
                    currentIndex = dgvFiles.Rows.Count - 1;
                }
                // Moving the current cell in full-row select mode also selects that row.
                dgvFiles.CurrentCell = dgvFiles.Rows[currentIndex].Cells[0];
            }
        }
        finally
        {
            trashFilesTable.EndLoadData();
        }
     }

        private void MsgLog(string filenameWithoutExt, string message)
        {
            // The user name is sent only for TRUE and AD users, otherwise an empty string.
            string userName = Globals.UserLogin.ICAMUsers.Equals(UserType.TRUE) || Globals.UserLogin.ICAMUsers.Equals(UserType.AD)
                    ? $"{Globals.UserLogin.LoggedUserName}" : string.Empty;
            msgLogger.MsgLog(userName, dncPot.Name, 0, filenameWithoutExt, message);
        }

        /// <summary>
        /// Nettoyage des ressources utilisées.
        /// </summary>
        /// <param name="disposing">true si les ressources managées doivent être supprimées ; sinon, false.</param>
        protected override void Dispose(bool disposing)
        {
            // components may be null, so it is disposed only when it exists and only on an
            // explicit dispose.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        

        /// <summary>
        /// Designer layout: grid of files on the left and read-only preview on the right, with
        /// Recover and Delete disabled until a selection enables them and Cancel closing the dialog
        /// with DialogResult.Cancel.
        /// </summary>
        private void InitializeComponent()
        {
            DataGridViewCellStyle dataGridViewCellStyle1 = new DataGridViewCellStyle();
            global::System.ComponentModel.ComponentResourceManager resources = new global::System.ComponentModel.ComponentResourceManager(typeof(FormRecoverFile));
            pTop = new global::System.Windows.Forms.Panel();
            lObjectName = new global::System.Windows.Forms.Label();
            pBottom = new global::System.Windows.Forms.Panel();
            btnDelete = new global::System.Windows.Forms.Button();
            btnCancel = new global::System.Windows.Forms.Button();
            btnRecover = new global::System.Windows.Forms.Button();
            lFilesMsg = new global::System.Windows.Forms.Label();
            splitMiddle = new global::System.Windows.Forms.SplitContainer();
            tbFilter = new global::System.Windows.Forms.TextBox();
            lFilter = new global::System.Windows.Forms.Label();
            dgvFiles = new global::System.Windows.Forms.DataGridView();
            Filename = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            Date = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            TrashFile = new global::System.Windows.Forms.DataGridViewTextBoxColumn();
            tbText = new global::System.Windows.Forms.TextBox();
            pTop.SuspendLayout();
            pBottom.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)splitMiddle).BeginInit();
            splitMiddle.Panel1.SuspendLayout();
            splitMiddle.Panel2.SuspendLayout();
            splitMiddle.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)dgvFiles).BeginInit();
            SuspendLayout();
            // 
            // pTop
            // 
            pTop.Controls.Add(lObjectName);
            pTop.Dock = DockStyle.Top;
            pTop.Location = new Point(0, 0);
            pTop.Name = "pTop";
            pTop.Size = new Size(684, 38);
            pTop.TabIndex = 0;
            // 
            // lObjectName
            // 
            lObjectName.AutoSize = true;
            lObjectName.Font = new Font("Microsoft Sans Serif", 11.25F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            lObjectName.Location = new Point(13, 13);
            lObjectName.Name = "lObjectName";
            lObjectName.Size = new Size(0, 18);
            lObjectName.TabIndex = 0;
            // 
            // pBottom
            // 
            pBottom.Controls.Add(btnDelete);
            pBottom.Controls.Add(btnCancel);
            pBottom.Controls.Add(btnRecover);
            pBottom.Dock = DockStyle.Bottom;
            pBottom.Location = new Point(0, 516);
            pBottom.Name = "pBottom";
            pBottom.Size = new Size(684, 46);
            pBottom.TabIndex = 1;
            // 
            // btnDelete
            // 
            btnDelete.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
            btnDelete.Enabled = false;
            btnDelete.Location = new Point(131, 11);
            btnDelete.Name = "btnDelete";
            btnDelete.Size = new Size(113, 23);
            btnDelete.TabIndex = 3;
            btnDelete.Text = "Effacer";
            btnDelete.UseVisualStyleBackColor = true;
            btnDelete.Click += new EventHandler(btnDelete_Click);
            // 
            // btnCancel
            // 
            btnCancel.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.Location = new Point(559, 11);
            btnCancel.Name = "btnCancel";
            btnCancel.Size = new Size(113, 23);
            btnCancel.TabIndex = 2;
            btnCancel.Text = "Quitter";
            btnCancel.UseVisualStyleBackColor = true;
            // 
            // btnRecover
            // 
            btnRecover.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
            btnRecover.Enabled = false;
            btnRecover.Location = new Point(12, 11);
            btnRecover.Name = "btnRecover";
            btnRecover.Size = new Size(113, 23);
            btnRecover.TabIndex = 1;
            btnRecover.Text = "Récupérer";
            btnRecover.UseVisualStyleBackColor = true;
            btnRecover.Click += new EventHandler(btnRecover_Click);
            // 
            // lFilesMsg
            // 
            lFilesMsg.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Left)));
            lFilesMsg.AutoSize = true;
            lFilesMsg.Location = new Point(3, 462);
            lFilesMsg.Name = "lFilesMsg";
            lFilesMsg.Size = new Size(0, 13);
            lFilesMsg.TabIndex = 0;
            // 
            // splitMiddle
            // 
            splitMiddle.Dock = DockStyle.Fill;
            splitMiddle.Location = new Point(0, 38);
            splitMiddle.Name = "splitMiddle";
            // 
            // splitMiddle.Panel1
            // 
            splitMiddle.Panel1.Controls.Add(tbFilter);
            splitMiddle.Panel1.Controls.Add(lFilter);
            splitMiddle.Panel1.Controls.Add(dgvFiles);
            // 
            // splitMiddle.Panel2
            // 
            splitMiddle.Panel2.Controls.Add(tbText);
            splitMiddle.Panel2.Controls.Add(lFilesMsg);
            splitMiddle.Size = new Size(684, 478);
            splitMiddle.SplitterDistance = 334;
            splitMiddle.SplitterWidth = 8;
            splitMiddle.TabIndex = 2;
            // 
            // tbFilter
            // 
            tbFilter.BackColor = Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            tbFilter.Location = new Point(66, 6);
            tbFilter.MaxLength = 255;
            tbFilter.Name = "tbFilter";
            tbFilter.Size = new Size(133, 20);
            tbFilter.TabIndex = 3;
            tbFilter.DoubleClick += new EventHandler(tbFilter_DoubleClick);
            tbFilter.KeyDown += new KeyEventHandler(tbFilter_KeyDown);
            // 
            // lFilter
            // 
            lFilter.AutoSize = true;
            lFilter.Location = new Point(9, 9);
            lFilter.Name = "lFilter";
            lFilter.Size = new Size(35, 13);
            lFilter.TabIndex = 2;
            lFilter.Text = "Filtre :";
            // 
            // dgvFiles
            // 
            dgvFiles.AllowUserToAddRows = false;
            dgvFiles.AllowUserToDeleteRows = false;
            dgvFiles.Anchor = ((AnchorStyles)(((((AnchorStyles.Top | AnchorStyles.Bottom) 
                        | AnchorStyles.Left) 
                        | AnchorStyles.Right))));
            dgvFiles.BackgroundColor = Color.White;
            dgvFiles.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dgvFiles.Columns.AddRange(new DataGridViewColumn[] {
            Filename,
            Date,
            TrashFile});
            dgvFiles.Location = new Point(0, 30);
            dgvFiles.MinimumSize = new Size(335, 448);
            dgvFiles.Name = "dgvFiles";
            dgvFiles.ReadOnly = true;
            dgvFiles.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvFiles.Size = new Size(335, 448);
            dgvFiles.TabIndex = 1;
            dgvFiles.SelectionChanged += new EventHandler(dgvFiles_SelectionChanged);
            // 
            // Filename
            // 
            Filename.DataPropertyName = "Filename";
            Filename.HeaderText = "Filename";
            Filename.MinimumWidth = 140;
            Filename.Name = "Filename";
            Filename.ReadOnly = true;
            Filename.Width = 152;
            // 
            // Date
            // 
            Date.DataPropertyName = "Date";
            dataGridViewCellStyle1.Format = "G";
            dataGridViewCellStyle1.NullValue = null;
            Date.DefaultCellStyle = dataGridViewCellStyle1;
            Date.HeaderText = "Date";
            Date.MinimumWidth = 140;
            Date.Name = "Date";
            Date.ReadOnly = true;
            Date.Width = 140;
            // 
            // TrashFile
            // 
            TrashFile.DataPropertyName = "TrashFile";
            TrashFile.HeaderText = "TrashFile";
            TrashFile.Name = "TrashFile";
            TrashFile.ReadOnly = true;
            TrashFile.Visible = false;
            // 
            // tbText
            // 
            tbText.Anchor = ((AnchorStyles)(((((AnchorStyles.Top | AnchorStyles.Bottom) 
                        | AnchorStyles.Left) 
                        | AnchorStyles.Right))));
            tbText.BackColor = Color.White;
            tbText.Font = new Font("Courier New", 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            tbText.Location = new Point(1, 30);
            tbText.Multiline = true;
            tbText.Name = "tbText";
            tbText.ReadOnly = true;
            tbText.ScrollBars = ScrollBars.Vertical;
            tbText.Size = new Size(337, 448);
            tbText.TabIndex = 0;
            // 
            // FormRecoverFile
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(684, 562);
            Controls.Add(splitMiddle);
            Controls.Add(pBottom);
            Controls.Add(pTop);
            Icon = ((Icon)(resources.GetObject("$this.Icon")));
            MinimumSize = new Size(700, 600);
            Name = "FormRecoverFile";
            Text = "FormRecoverFile";
            Load += new EventHandler(FormRecoverFile_Load);
            pTop.ResumeLayout(false);
            pTop.PerformLayout();
            pBottom.ResumeLayout(false);
            splitMiddle.Panel1.ResumeLayout(false);
            splitMiddle.Panel1.PerformLayout();
            splitMiddle.Panel2.ResumeLayout(false);
            splitMiddle.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)splitMiddle).EndInit();
            splitMiddle.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)dgvFiles).EndInit();
            ResumeLayout(false);
        }

        #endregion

   }
}
