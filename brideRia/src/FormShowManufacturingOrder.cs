/*
 * Shows the manufacturing-order rows for one machine or for all machines under a tree node, and
 * lets the user print, preview, set up pages or export the rows to a tab-separated file. On Load
 * the form picks a loader by whether a tree node was given. The loader sets fullPath and the print
 * header, collects the machines and builds rows through GetModelMOList, which reads each machine's
 * order data. Translate then builds the title from fullPath and fills filenameFormat for export.
 * Reset reruns the same loader, and all printing goes through one ListViewPrinter bound to the
 * list.
 */
using BrightIdeasSoftware;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Lists the orders on one machine or on every machine under a tree node, for viewing, printing
    /// and tab-separated export.
    /// </summary>
    public class FormShowManufacturingOrder : Form
    {
        //------------------------------------------------------------------------------------------------------------
        #region Definition

        private TreeNode fTreeNode;
        /// <summary>
        /// Set only by the machine constructors and null in tree-node mode, so it must not be read
        /// when fTreeNode is set.
        /// </summary>
        private MainMachine fMainMachine;
        /// <summary>
        /// Stays empty until Translate runs on Load, and export formats the proposed file name from
        /// it.
        /// </summary>
        private string filenameFormat = string.Empty;
        /// <summary>
        /// Null until a loader runs, and both the print header and the window title are built from
        /// it.
        /// </summary>
        private string fullPath;
        /// <summary>
        /// Read only in single-machine mode to replace the machine's own workshop segment in the
        /// path.
        /// </summary>
        private string fAtelierName = string.Empty;
        private IContainer components;
        private Button BtnPrint;
        private Button BtnReset;
        private Button BtnCancel;
        private ObjectListView OlvManufacturingOrder;
        private OLVColumn OlvColManufacturingOrder;
        private OLVColumn OlvColArticle;
        private OLVColumn OlvColConfirmation;
        private OLVColumn OlvColMachine;
        private OLVColumn OlvColProgram;
        private OLVColumn OlvColIsActive;
        /// <summary>
        /// This printer document serves print, preview and page setup, so page settings chosen in
        /// setup carry over to later prints of the same form.
        /// </summary>
        private ListViewPrinter LvpManufacturingOrder;
        private ImageList imageList1;
        private Button BtnPrintPreview;
        private Button BtnPageSetup;
        private Button BtnExport;
        private FolderBrowserDialog folderBrowserDlg;
        /// <summary>
        /// The same dialog is reused for each export, and its file name is replaced each time
        /// before it is shown.
        /// </summary>
        private SaveFileDialog saveFileDlg;

        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region Constructor

        public FormShowManufacturingOrder(TreeNode treeNode)
        {
            // Tree-node mode: the node's Tag decides which machines are listed.
            fTreeNode = treeNode;
            // The constructors only store their arguments and create the controls, and no data is
            // read until the Load event.
            InitializeComponent();
        }

        /// <summary>
        /// Single-machine mode that shows the given workshop name in the path instead of the
        /// machine's own.
        /// </summary>
        public FormShowManufacturingOrder(MainMachine machine, string atelierName)
        {
            // The machine's server, and the server's enterprise, must be non-null because the path
            // is built from them on Load.
            fMainMachine = machine;
            // A null name is not equal to "", so it goes into the path, where string concatenation
            // turns it into an empty segment.
            fAtelierName = atelierName;
            InitializeComponent();
        }

        /// <summary>
        /// Single-machine mode. The path uses the machine's own workshop.
        /// </summary>
        public FormShowManufacturingOrder(MainMachine machine)
        {
            fMainMachine = machine;
            InitializeComponent();
        }

        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region LoadForm

        private void FormShowManufacturingOrder_Load(object sender, EventArgs e)
        {
            // A null tree node means one of the machine constructors was used.
            if (fTreeNode == null)
            {
                // The loader must run before Translate, because Translate reads fullPath.
                GetMachineListMainMachine();
            }
            else
            {
                // Tree-node mode reads fTreeNode.Tag, so the node must still hold its Tag when the
                // form loads.
                GetMachineList();
            }

            // This runs after loading because the title is built from fullPath, which the loaders
            // set. It also sets filenameFormat, which export reads.
            Translate();
        }

        /// <summary>
        /// Builds the rows for every machine the node's Tag holds. Each supported Tag kind has its
        /// machine dictionary flattened into one list, and that list is passed once to
        /// GetModelMOList.
        /// </summary>
        private void GetMachineList()
        {
            // Translate also reads fullPath for the window title, so it must be set before
            // Translate runs.
            fullPath = fTreeNode.FullPath;
           // The print header is set before loading, so it carries the path even when no rows are
           // found.
           LvpManufacturingOrder.Header = Globals.Lang.GetMsg("msg_50", fullPath);

            // Both lists start empty, so a Tag that matches no branch leaves the view with no rows
            // instead of old ones.
            List<MainMachine> leafConnectedMachinesList = new List<MainMachine>();
            List<ModelManufacturingOrder> listOfModelManufacturingOrder = new List<ModelManufacturingOrder>();

            // Enterprise and personal-group nodes, and any tag type not tested below, leave the
            // list empty, so the view shows no rows.
            if (!(fTreeNode.Tag is MainEntreprise))
            {
                // A null Tag fails every is test below and also ends with an empty list.
                if (fTreeNode.Tag is MainServeur)
                {
                    // Only the dictionary values are kept, in the dictionary's enumeration order,
                    // and that order becomes the row order.
                    foreach (KeyValuePair<int, MainMachine> item in (fTreeNode.Tag as MainServeur).Machines)
                    {
                        leafConnectedMachinesList.Add(item.Value);
                    }
                    listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
                }
                else if (fTreeNode.Tag is MainAtelier)
                {
                    foreach (KeyValuePair<int, MainMachine> item in (fTreeNode.Tag as MainAtelier).Machines)
                    {
                        leafConnectedMachinesList.Add(item.Value);
                    }
                    listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
                }
                else if (!(fTreeNode.Tag is MainGroupePerso))
                {
                    if (fTreeNode.Tag is DncPotCommun)
                    {
                        foreach (KeyValuePair<int, MainMachine> item in (fTreeNode.Tag as DncPotCommun).Machines)
                        {
                            leafConnectedMachinesList.Add(item.Value);
                        }
                        listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
                    }
                    else if (fTreeNode.Tag is DncGroupe)
                    {
                        foreach (KeyValuePair<int, MainMachine> item in (fTreeNode.Tag as DncGroupe).Machines)
                        {
                            leafConnectedMachinesList.Add(item.Value);
                        }
                        listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
                    }
                    else if (fTreeNode.Tag is MainMachine)
                    {
                        // A machine node lists just that one machine, in the same way as the
                        // single-machine constructors.
                        leafConnectedMachinesList.Add(fTreeNode.Tag as MainMachine);
                        listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
                    }
                }
            }
            // Setting Objects replaces all rows shown before, which is what lets Reset rebuild the
            // view cleanly.
            OlvManufacturingOrder.Objects = listOfModelManufacturingOrder;
        }

        /// <summary>
        /// Builds the path text and the rows for the single machine given to the constructor.
        /// </summary>
        private void GetMachineListMainMachine()
        {
            string msg;
            // An empty name means the machine's own workshop goes into the path. The one-argument
            // constructor always leaves it empty. The result looks like
            // Enterprise\Server\Workshop\Machine.
            if (fAtelierName == "")
            {
                // This branch reads fMainMachine.Atelier, so that property must be non-null when
                // no workshop name was given.
                msg = fMainMachine.Serveur.Entreprise.Name + "\\"
                        + fMainMachine.Serveur.Name + "\\"
                        + fMainMachine.Atelier.Name + "\\"
                        + fMainMachine.FullName;
            }
            else
            {
                // With the workshop name "W2", the path becomes Enterprise\Server\W2\Machine
                // whatever the machine's own workshop is, and Atelier is not read here.
                msg = fMainMachine.Serveur.Entreprise.Name + "\\"
                        + fMainMachine.Serveur.Name + "\\"
                        + fAtelierName + "\\"
                        + fMainMachine.FullName;
            }

            fullPath = msg;
            // msg_50 receives the path as its argument, and the same key is used by the tree-node
            // loader.
            LvpManufacturingOrder.Header = Globals.Lang.GetMsg("msg_50", fullPath);
            List<MainMachine> leafConnectedMachinesList = new List<MainMachine>();
            List<ModelManufacturingOrder> listOfModelManufacturingOrder = new List<ModelManufacturingOrder>();

            leafConnectedMachinesList.Add(fMainMachine);
            // The list holds only this machine, so the rows come from it alone.
            listOfModelManufacturingOrder = GetModelMOList(leafConnectedMachinesList);
            
            OlvManufacturingOrder.Objects = listOfModelManufacturingOrder;
        }

        /// <summary>
        /// Builds the rows machine by machine, in list order. An empty machine list gives an empty
        /// list.
        /// </summary>
        private List<ModelManufacturingOrder> GetModelMOList(List<MainMachine> machineList)
        {
            List<ModelManufacturingOrder> modelMOList = new List<ModelManufacturingOrder>();
            foreach (MainMachine machine in machineList)
            {
                // A fresh Dnc4715 is built for each machine, so each row reflects that machine's
                // data at load or reset time.
                Dnc4715 MOData = new Dnc4715(machine);
                // Machines whose Data4715 holds fewer than four entries add no row at all, even
                // when the multi-order list has entries.
                if (MOData.Data4715.Length >= 4)
                {
                    // In multi-order mode the rows come from MultiOfList. Each entry is read with
                    // index 0 as the program, 1 as the order, 2 as the article and 3 as the
                    // confirmation.
                    if (MOData.IsMultiOf)
                    {
                        // A 1-based position that is compared with a line number reported by
                        // non-Witech machines.
                        int actLine = 1;

                        // If ActPrgOrLine is not an integer, wActLine stays 0. The counter starts
                        // at 1, so no row is then marked active on non-Witech machines.
                        int.TryParse(MOData.ActPrgOrLine, out int wActLine);

                        // Entries are read up to index 3, so each entry must hold at least four
                        // strings.
                        foreach (var multiOfData in MOData.MultiOfList)
                        {
                            // An entry whose order slot is "-" is left out of the list, but the
                            // line counter below still advances for it.
                            if (multiOfData[1] != "-")
                            {
                                bool wIsCurrent;
                                // Witech machines report the active program name, so the match is
                                // on program text. Other types report a line number, which is
                                // matched against the entry's 1-based position.
                                if (MOData.MachineType.Equals(MachineType.Witech))
                                {
                                    // String.Equals compares case and culture exactly, and every
                                    // entry whose program matches the reported name is marked, so
                                    // more than one row can be active.
                                    wIsCurrent = MOData.ActPrgOrLine.Equals(multiOfData[0]);
                                }
                                else
                                {
                                    // For example, with ActPrgOrLine "2" and entries whose order
                                    // slots are "-", "OF1" and "OF2", the first entry is skipped
                                    // at position 1. "OF1" is then at position 2 and marked
                                    // active, while "OF2" is at position 3 and is not.
                                    wIsCurrent = wActLine.Equals(actLine);
                                }
                                // Machine takes the machine's short Name here, while the window
                                // path uses FullName.
                                ModelManufacturingOrder model = new ModelManufacturingOrder()
                                {
                                    ManufacturingOrder = multiOfData[1],
                                    Article = multiOfData[2],
                                    Confirmation = multiOfData[3],
                                    Machine = machine.Name,
                                    Program = multiOfData[0],
                                    IsActive = wIsCurrent
                                };
                                modelMOList.Add(model);
                            }
                            actLine++;
                        }
                    }
                    else
                    {
                        // A single-order record with "-" in its first slot adds nothing. Rows
                        // built here leave Program null and IsActive false.
                        if (MOData.Data4715[0] != "-")
                        {
                            // The length check of four above ensures indices 0 to 2 exist. Index 3
                            // is not read in this mode.
                            ModelManufacturingOrder model = new ModelManufacturingOrder()
                            {
                                ManufacturingOrder = MOData.Data4715[0],
                                Article = MOData.Data4715[1],
                                Confirmation = MOData.Data4715[2],
                                Machine = machine.Name
                            };
                            modelMOList.Add(model);
                        }
                    }
                }
            }
            // The rows come out machine by machine, and within a machine in entry order.
            return modelMOList;
        }
        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region Buttons

        private void BtnExport_Click(object sender, EventArgs e)
        {
            // Any exception from the dialog or the file write is caught below and shown as a
            // message, and the export then stops.
            try
            {
                // With no rows nothing is written, and a warning is shown instead of an empty
                // file.
                if (OlvManufacturingOrder.Objects.Cast<ModelManufacturingOrder>().Count() > 0)
                {
                    // Propose a file name with current date/time.
                    saveFileDlg.FileName = String.Format(filenameFormat, DateTime.Now);
                    // filenameFormat comes from Translate and receives the current date and time
                    // as argument {0}.
                    if (saveFileDlg.ShowDialog() == DialogResult.OK)
                    {
                        // Open a file stream to the desired file name
                        using (StreamWriter sw = new StreamWriter(saveFileDlg.FileName))
                        {
                            // The writer opened above replaces any existing file of that name.
                            // This variable is reused below, first for the header line and then
                            // for each data row.
                            string entete = string.Empty;
                            // Header fields come from the column texts, so they carry the
                            // translated names that Translate set.
                            foreach (ColumnHeader col in OlvManufacturingOrder.Columns)
                            {
                                entete += col.Text + "\t";
                            }
                            // Drops the tab after the last column so the header has as many fields
                            // as the data rows.
                            entete = entete.TrimEnd('\t');
                            // The header is written once, before any data row.
                            sw.WriteLine(entete);

                            // Rows are read from the list view items, so the export follows the
                            // rows as they are displayed and not the model list.
                            foreach (ListViewItem item in OlvManufacturingOrder.Items)
                            {
                                // Each row is written with exactly six fields, matching the six
                                // columns, so the two must change together. The check column
                                // becomes 1 when its text is "true" in any letter case, otherwise
                                // 0.
                                entete = String.Format("{0}\t{1}\t{2}\t{3}\t{4}\t{5}"
                                                        , item.SubItems[0].Text
                                                        , item.SubItems[1].Text
                                                        , item.SubItems[2].Text
                                                        , item.SubItems[3].Text
                                                        , item.SubItems[4].Text
                                                        , item.SubItems[5].Text.ToUpper().Equals("TRUE") ? "1" : "0");
                                // Each row ends with the writer's newline, as the header does.
                                sw.WriteLine(entete);
                            }
                        }
                    }
                }
                else
                {
                    // msg_51 is the text of the warning shown when there are no rows to export.
                    MessageBox.Show(this, Globals.Lang.GetMsg("msg_51"), Globals.Lang.GetMsg("warning"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch (Exception exp)
            {
                // Only the exception message is shown, and the form stays open.
                MessageBox.Show(this, exp.Message, "Exception");
            }
        }

        private void BtnPrint_Click(object sender, EventArgs e)
        {
            try
            {
                // A new dialog is created on every click, but it works on the shared printer
                // document, so printer choices are kept on that document.
                PrintDialog dlg = new PrintDialog();
                dlg.Document = LvpManufacturingOrder;
                // The selection range is offered only when rows are selected.
                dlg.AllowSelection = (LvpManufacturingOrder.ListView.SelectedIndices.Count > 0);
                // Page ranges are always offered. The chosen range is copied into FirstPage and
                // LastPage below.
                dlg.AllowSomePages = true;
                // Selects the newer style of the Windows print dialog.
                dlg.UseEXDialog = true;

                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    // This is set on every print, so a previous selection-only run does not carry
                    // over.
                    LvpManufacturingOrder.IsPrintSelectionOnly = (dlg.PrinterSettings.PrintRange == PrintRange.Selection);
                    if (dlg.PrinterSettings.PrintRange == PrintRange.SomePages)
                    {
                        // FromPage and ToPage come straight from the dialog. For example, pages 2
                        // to 3 print only those two pages.
                        LvpManufacturingOrder.FirstPage = dlg.PrinterSettings.FromPage;
                        LvpManufacturingOrder.LastPage = dlg.PrinterSettings.ToPage;
                    }
                    else
                    {
                        // Full and selection prints both start at page 1.
                        LvpManufacturingOrder.FirstPage = 1;
                        // Any page count below this bound prints in full.
                        LvpManufacturingOrder.LastPage = 999999;
                    }
                    // The print uses the page settings stored on the document, including any
                    // chosen earlier in page setup.
                    LvpManufacturingOrder.Print();
                }
            }
            catch (Exception exp)
            {
                MessageBox.Show(this, exp.Message, "Exception");
            }
        }

        private void BtnPrintPreview_Click(object sender, EventArgs e)
        {
            try
            {
                // Mono's preview leaves its own controller on the document: the one before it is put back for Print.
                PrintController controller = LvpManufacturingOrder.PrintController;
                // The preview draws from the same document object that Print uses.
                PrintPreviewDialog preview = new PrintPreviewDialog();
                preview.UseAntiAlias = true;
                preview.Document = LvpManufacturingOrder;
                preview.ShowDialog(this);
                // This line runs only after the preview dialog closes.
                LvpManufacturingOrder.PrintController = controller;
            }
            catch (Exception exp)
            {
                MessageBox.Show(this, exp.Message, "Exception");
            }
        }

        private void BtnPageSetup_Click(object sender, EventArgs e)
        {
            try
            {
                // Settings chosen here are written to the shared document, so later previews and
                // prints use them.
                PageSetupDialog dlg = new PageSetupDialog();
                dlg.Document = LvpManufacturingOrder;
                // Lets margins appear in metric units where the system uses metric measurement.
                dlg.EnableMetric = true;
                dlg.ShowDialog(this);
            }
            catch (Exception exp)
            {
                MessageBox.Show(this, exp.Message, "Exception");
            }
        }

        /// <summary>
        /// Reset does not read the machine data again by itself. It relies on the loader building
        /// new Dnc4715 objects.
        /// </summary>
        private void BtnReset_Click(object sender, EventArgs e)
        {
            // The list is emptied and rebuilt from the same source it was built from on load. The
            // title is not translated again.
            OlvManufacturingOrder.ClearObjects();
            // The same null test as in Load picks the same loader, so Reset never switches between
            // modes.
            if (fTreeNode == null)
            {
                GetMachineListMainMachine();
            }
            else
            {
                GetMachineList();
            }
        }

        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region Translate

        private void Translate()
        {
            // The title message gets fullPath as its argument, so this must run after a loader has
            // set that path.
            this.Text = Globals.Lang.GetMsg("FormShowManufacturingOrder", fullPath); ;

            OlvColManufacturingOrder.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColManufacturingOrder");
            OlvColArticle.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColArticle");
            OlvColConfirmation.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColConfirmation");
            OlvColMachine.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColMachine");
            OlvColProgram.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColProgram");
            OlvColIsActive.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderOlvColIsActive");

            BtnPrint.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderPrint");
            BtnPrintPreview.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderPrintPreview");
            BtnPageSetup.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderPageSetup");
            BtnExport.Text = Globals.Lang.GetMsg("FormShowManufacturingOrderExport");

            // Export passes the current DateTime as argument {0}, so this text may hold date and
            // time format specifiers.
            filenameFormat = Globals.Lang.GetMsg("FormShowManufacturingOrderFilenameFormat");

            // BtnCancel has DialogResult Cancel in the designer, so clicking it closes the modal
            // form without any handler.
            BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            BtnReset.Text = Globals.Lang.GetMsg("btnReset");
        }

        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region Designer
        //Version de destination du .NET Framework : .NET 4.5.2

        protected override void Dispose(bool disposing)
        {
            // components owns imageList1, which was created with it. The child controls are
            // released by the base Form.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // The base call must still run when components is null, so that the form's own handles
            // are released.
            base.Dispose(disposing);
        }
        /// <summary>
        /// The column order added here fixes the SubItems indices that export reads. IsActive is
        /// tied to both the checkbox column and CheckedAspectName, and the printer is linked to the
        /// list view here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormShowManufacturingOrder));
            this.BtnPrint = new System.Windows.Forms.Button();
            this.BtnReset = new System.Windows.Forms.Button();
            this.BtnCancel = new System.Windows.Forms.Button();
            this.OlvManufacturingOrder = new BrightIdeasSoftware.ObjectListView();
            this.OlvColManufacturingOrder = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColArticle = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColConfirmation = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColMachine = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColProgram = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.OlvColIsActive = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.LvpManufacturingOrder = new BrightIdeasSoftware.ListViewPrinter();
            this.BtnPrintPreview = new System.Windows.Forms.Button();
            this.BtnPageSetup = new System.Windows.Forms.Button();
            this.BtnExport = new System.Windows.Forms.Button();
            this.folderBrowserDlg = new System.Windows.Forms.FolderBrowserDialog();
            this.saveFileDlg = new System.Windows.Forms.SaveFileDialog();
            ((System.ComponentModel.ISupportInitialize)(this.OlvManufacturingOrder)).BeginInit();
            this.SuspendLayout();
            // 
            // BtnPrint
            // 
            this.BtnPrint.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrint.Location = new System.Drawing.Point(12, 529);
            this.BtnPrint.Name = "BtnPrint";
            this.BtnPrint.Size = new System.Drawing.Size(150, 23);
            this.BtnPrint.TabIndex = 1;
            this.BtnPrint.Text = "Print";
            this.BtnPrint.UseVisualStyleBackColor = true;
            this.BtnPrint.Click += new System.EventHandler(this.BtnPrint_Click);
            // 
            // BtnReset
            // 
            this.BtnReset.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnReset.Location = new System.Drawing.Point(12, 568);
            this.BtnReset.Name = "BtnReset";
            this.BtnReset.Size = new System.Drawing.Size(100, 23);
            this.BtnReset.TabIndex = 2;
            this.BtnReset.Text = "Reset";
            this.BtnReset.UseVisualStyleBackColor = true;
            this.BtnReset.Click += new System.EventHandler(this.BtnReset_Click);
            // 
            // BtnCancel
            // 
            this.BtnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.BtnCancel.Location = new System.Drawing.Point(629, 568);
            this.BtnCancel.Name = "BtnCancel";
            this.BtnCancel.Size = new System.Drawing.Size(100, 23);
            this.BtnCancel.TabIndex = 3;
            this.BtnCancel.Text = "Cancel";
            this.BtnCancel.UseVisualStyleBackColor = true;
            // 
            // OlvManufacturingOrder
            // 
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColManufacturingOrder);
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColArticle);
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColConfirmation);
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColMachine);
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColProgram);
            this.OlvManufacturingOrder.AllColumns.Add(this.OlvColIsActive);
            this.OlvManufacturingOrder.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.OlvManufacturingOrder.CellEditUseWholeCell = false;
            this.OlvManufacturingOrder.CheckedAspectName = "IsActive";
            this.OlvManufacturingOrder.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColManufacturingOrder,
            this.OlvColArticle,
            this.OlvColConfirmation,
            this.OlvColMachine,
            this.OlvColProgram,
            this.OlvColIsActive});
            this.OlvManufacturingOrder.Cursor = System.Windows.Forms.Cursors.Default;
            this.OlvManufacturingOrder.FullRowSelect = true;
            this.OlvManufacturingOrder.Location = new System.Drawing.Point(2, 12);
            this.OlvManufacturingOrder.Name = "OlvManufacturingOrder";
            this.OlvManufacturingOrder.ShowGroups = false;
            this.OlvManufacturingOrder.ShowImagesOnSubItems = true;
            this.OlvManufacturingOrder.Size = new System.Drawing.Size(727, 511);
            this.OlvManufacturingOrder.SmallImageList = this.imageList1;
            this.OlvManufacturingOrder.TabIndex = 4;
            this.OlvManufacturingOrder.UseAlternatingBackColors = true;
            this.OlvManufacturingOrder.UseCompatibleStateImageBehavior = false;
            this.OlvManufacturingOrder.UseSubItemCheckBoxes = true;
            this.OlvManufacturingOrder.View = System.Windows.Forms.View.Details;
            // 
            // OlvColManufacturingOrder
            // 
            this.OlvColManufacturingOrder.AspectName = "ManufacturingOrder";
            this.OlvColManufacturingOrder.FillsFreeSpace = true;
            this.OlvColManufacturingOrder.Groupable = false;
            this.OlvColManufacturingOrder.Text = "ManufacturingOrder";
            this.OlvColManufacturingOrder.Width = 150;
            // 
            // OlvColArticle
            // 
            this.OlvColArticle.AspectName = "Article";
            this.OlvColArticle.FillsFreeSpace = true;
            this.OlvColArticle.Groupable = false;
            this.OlvColArticle.Text = "Article";
            this.OlvColArticle.Width = 150;
            // 
            // OlvColConfirmation
            // 
            this.OlvColConfirmation.AspectName = "Confirmation";
            this.OlvColConfirmation.Groupable = false;
            this.OlvColConfirmation.Text = "Confirmation";
            this.OlvColConfirmation.Width = 150;
            // 
            // OlvColMachine
            // 
            this.OlvColMachine.AspectName = "Machine";
            this.OlvColMachine.Groupable = false;
            this.OlvColMachine.Text = "Machine";
            this.OlvColMachine.Width = 100;
            // 
            // OlvColProgram
            // 
            this.OlvColProgram.AspectName = "Program";
            this.OlvColProgram.Groupable = false;
            this.OlvColProgram.Text = "Program";
            this.OlvColProgram.Width = 100;
            // 
            // OlvColIsActive
            // 
            this.OlvColIsActive.AspectName = "IsActive";
            this.OlvColIsActive.CheckBoxes = true;
            this.OlvColIsActive.Groupable = false;
            this.OlvColIsActive.HeaderTextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            this.OlvColIsActive.IsEditable = false;
            this.OlvColIsActive.Text = "IsActive";
            this.OlvColIsActive.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // LvpManufacturingOrder
            // 
            this.LvpManufacturingOrder.CellFormat.CanWrap = true;
            this.LvpManufacturingOrder.CellFormat.Font = new System.Drawing.Font("Arial Narrow", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpManufacturingOrder.Footer = "{1:F}\t\tPage: {0}";
            this.LvpManufacturingOrder.FooterFormat.Font = new System.Drawing.Font("Verdana", 10F, System.Drawing.FontStyle.Italic);
            this.LvpManufacturingOrder.GroupHeaderFormat.Font = new System.Drawing.Font("Verdana", 10F, System.Drawing.FontStyle.Bold);
            this.LvpManufacturingOrder.Header = "Liste des OF en cours";
            this.LvpManufacturingOrder.HeaderFormat.Font = new System.Drawing.Font("Verdana", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpManufacturingOrder.IsListHeaderOnEachPage = false;
            this.LvpManufacturingOrder.ListHeaderFormat.CanWrap = true;
            this.LvpManufacturingOrder.ListHeaderFormat.Font = new System.Drawing.Font("Verdana", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.LvpManufacturingOrder.ListView = this.OlvManufacturingOrder;
            // 
            // BtnPrintPreview
            // 
            this.BtnPrintPreview.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPrintPreview.Location = new System.Drawing.Point(168, 529);
            this.BtnPrintPreview.Name = "BtnPrintPreview";
            this.BtnPrintPreview.Size = new System.Drawing.Size(150, 23);
            this.BtnPrintPreview.TabIndex = 6;
            this.BtnPrintPreview.Text = "PrintPreview";
            this.BtnPrintPreview.UseVisualStyleBackColor = true;
            this.BtnPrintPreview.Click += new System.EventHandler(this.BtnPrintPreview_Click);
            // 
            // BtnPageSetup
            // 
            this.BtnPageSetup.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.BtnPageSetup.Location = new System.Drawing.Point(324, 529);
            this.BtnPageSetup.Name = "BtnPageSetup";
            this.BtnPageSetup.Size = new System.Drawing.Size(150, 23);
            this.BtnPageSetup.TabIndex = 7;
            this.BtnPageSetup.Text = "PageSetup";
            this.BtnPageSetup.UseVisualStyleBackColor = true;
            this.BtnPageSetup.Click += new System.EventHandler(this.BtnPageSetup_Click);
            // 
            // BtnExport
            // 
            this.BtnExport.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.BtnExport.Location = new System.Drawing.Point(579, 529);
            this.BtnExport.Name = "BtnExport";
            this.BtnExport.Size = new System.Drawing.Size(150, 23);
            this.BtnExport.TabIndex = 8;
            this.BtnExport.Text = "Export";
            this.BtnExport.UseVisualStyleBackColor = true;
            this.BtnExport.Click += new System.EventHandler(this.BtnExport_Click);
            // 
            // folderBrowserDlg
            // 
            this.folderBrowserDlg.ShowNewFolderButton = false;
            // 
            // FormShowManufacturingOrder
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(741, 603);
            this.Controls.Add(this.BtnExport);
            this.Controls.Add(this.BtnPageSetup);
            this.Controls.Add(this.BtnPrintPreview);
            this.Controls.Add(this.OlvManufacturingOrder);
            this.Controls.Add(this.BtnCancel);
            this.Controls.Add(this.BtnReset);
            this.Controls.Add(this.BtnPrint);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(757, 641);
            this.Name = "FormShowManufacturingOrder";
            this.Text = "FormShowManufacturingOrder";
            this.Load += new System.EventHandler(this.FormShowManufacturingOrder_Load);
            ((System.ComponentModel.ISupportInitialize)(this.OlvManufacturingOrder)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        //------------------------------------------------------------------------------------------------------------
        #region internal Class

        public class ModelManufacturingOrder
        {
            /// <summary>
            /// These names must match the AspectName strings given in InitializeComponent, and
            /// IsActive also the CheckedAspectName. Renaming one leaves its column empty without an
            /// error.
            /// </summary>
            public string ManufacturingOrder { get; set; }
            /// <summary>
            /// Each string property is shown as it is, and a null value shows an empty cell, as
            /// Program does for single-order rows.
            /// </summary>
            public string Article { get; set; }
            public string Confirmation { get; set; }
            public string Machine { get; set; }
            public string Program { get; set; }
            /// <summary>
            /// Filled only in multi-order mode, and it drives the checkbox column through
            /// CheckedAspectName.
            /// </summary>
            public bool IsActive { get; set; }
            /// <summary>
            /// No column in the designer is bound to Adjuster, GoodPieces or BadPieces, so they
            /// appear neither on screen nor in print or export.
            /// </summary>
            public string Adjuster { get; set; }
            public int GoodPieces { get; set; }
            public int BadPieces { get; set; }
        }
        #endregion
    }
}
