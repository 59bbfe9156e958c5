/*
 * Shows the details of one selected graph element in a window that stays on top: ShowDialog
 * restores the saved filter mode, and Init rebuilds a column of captions (pLabels) and a column of
 * values (pValues) for the element. For a period log, filterable values are clickable labels;
 * their red "filtered" state carries over from the previous element, and every toggle raises
 * FilterChanged with the selected properties and the mode. For a point log, values go in text
 * boxes, or a combo box for the cause, and Modifier writes the editable ones back to the log and
 * to the database. Previous and Next highlight the neighbouring log in the drawer and run Init on
 * it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using brideRia;

namespace GarbeNex
{
    public class FormDetails : Form
    {
        /// <summary>
        /// Receives the filtered properties keyed by property key, and the mode; the mode is None
        /// whenever the dictionary is empty.
        /// </summary>
        public delegate void FilterChangedHandler(Dictionary<string, LogProperty> listLogProperty, FilterType filterType);

        /// <summary>
        /// Raised only from OnFilterChanged, and only when a handler is attached.
        /// </summary>
        public event FilterChangedHandler FilterChanged;

        /// <summary>
        /// Set true by ShowDialog and false by Fermer or Escape; closing only hides the form, so
        /// the same instance is reused.
        /// </summary>
        public bool IsOpen { get; set; }

        private IContainer components;
        private Panel pTop;
        private Panel pLabels;
        private Panel pValues;
        private Panel pBottom;
        private RadioButton rbFilter;
        private RadioButton rbConsolid;
        private Button btnClose;
        private Button btnZoom100;
        private Button btnNext;
        private Button btnPrevious;
        private Button btnModif;

        /// <summary>
        /// The element now displayed; replaced by Init, including when Previous or Next is used.
        /// </summary>
        private GraphElement graphElement;
        private PeriodLog periodLog;
        private PointLog pointLog;
        private HeaderLabel headerLabel;
        private Dictionary<string, LogProperty> listLogProperty;
        /// <summary>
        /// Snapshot of the value controls of the previous element, taken before they are cleared,
        /// so IsFiltreOn can copy each label's filter state by key.
        /// </summary>
        private Control[] oldLabels;
        /// <summary>
        /// Provides the server parameters, the drawer that highlights logs, and the zoom reset.
        /// </summary>
        private readonly MdeDesigner mdeDesigner;

        public FormDetails(MdeDesigner aMdeDesigner)
        {
            InitializeComponent();
            mdeDesigner = aMdeDesigner;
        }

        /// <summary>
        /// Shows the form without blocking. Setting Checked on a radio button raises
        /// ConsolidFiltre_CheckedChanged if the value changes, so FilterChanged can fire here from
        /// the labels still shown, before Init rebuilds them.
        /// </summary>
        public void ShowDialog(GraphElement aGraphElement)
        {
            IsOpen = true;
            TopMost = true;

            Globals.SetContainerLanguage(this);

            // FilterType.None leaves both radio buttons as they were.
            switch (Globals.PluginParams.FormDetailFilterType)
            {
                case FilterType.Consolid:
                    rbConsolid.Checked = true;
                    rbFilter.Checked = false;
                    break;
                case FilterType.Filter:
                    rbConsolid.Checked = false;
                    rbFilter.Checked = true;
                    break;
            }

            Init(aGraphElement);
            Show();
        }

        /// <summary>
        /// Only a Log yields a rights level; any other element keeps 0, which disables Modifier.
        /// </summary>
        private void Init(GraphElement aGraphElement)
        {
            var accessRightLevel = 0;
            graphElement = aGraphElement;

            if (graphElement is Log)
            {
                accessRightLevel = (graphElement as Log).Machine.MainMachine.MdeRightLevel;
                (graphElement as Log).SetProperties();
            }

            // The snapshot is taken only when the new element is a PeriodLog; otherwise oldLabels
            // keeps the earlier snapshot.
            if (graphElement is PeriodLog)
            {
                oldLabels = new Control[pValues.Controls.Count];
                pValues.Controls.CopyTo(oldLabels, 0);
            }

            pLabels.Controls.Clear();
            pValues.Controls.Clear();

            ShowValues();

            AlignLabels();

            // For example, level 1 disables the button and level 2 or more enables it.
            btnModif.Enabled = accessRightLevel >= 2;
        }

        /// <summary>
        /// Builds one row per shown property, with a caption in pLabels and a value control in
        /// pValues at the same Top, so AlignLabels can size the form from them afterwards.
        /// </summary>
        private void ShowValues()
        {
            Label lbl;
            FiltreLabel lblVal;
            EditTextBox txt;
            var top = 0;
            // Set by the operation_code row and read by the cause_of_bad_pieces row, so the cause
            // text depends on operation_code being listed first in LstLogProp; otherwise it is
            // looked up with 0.
            var causeRebut = 0;

            pointLog = null;
            periodLog = null;
            headerLabel = null;

            // Reset to white on each call; point logs then choose their own colour.
            BackColor = Color.FromKnownColor(KnownColor.White);

            if (graphElement is PeriodLog)
            {
                periodLog = graphElement as PeriodLog;
                rbConsolid.Visible = true;
                rbFilter.Visible = true;
                btnModif.Visible = false;


                top = 0;
                foreach (var p in periodLog.LstLogProp)
                {
                    // Properties with any other availability get no row at all.
                    if (p.Value.Availability == Availability.Displayable || p.Value.Availability == Availability.Filterable)
                    {
                        lbl = new Label();
                        lbl.Font = new Font(lbl.Font.FontFamily, 10);
                        lbl.Top = top;
                        lbl.AutoSize = true;
                        lbl.Anchor = AnchorStyles.Right | AnchorStyles.Top;
                        lbl.TextAlign = ContentAlignment.MiddleRight;
                        lbl.Text = p.Value.Text + " : ";
                        pLabels.Controls.Add(lbl);

                        lblVal = new FiltreLabel { Font = new Font(lbl.Font.FontFamily, 10), Top = top, AutoSize = true, TextAlign = ContentAlignment.MiddleLeft };

                        // The stored number is shown as its operation code text.
                        if (p.Key == "operation_code")
                        {
                            causeRebut = (int)p.Value.Obj;
                            lblVal.Text = mdeDesigner.Serveur.SrvParams.GetCodeMde(causeRebut);
                        }
                        else if (p.Key == "cause_of_bad_pieces")
                        {
                            // The cause text is looked up from the operation code captured above
                            // together with this row's value.
                            lblVal.Text = MenuCode.GetLibelle(mdeDesigner.Serveur, causeRebut, (int)p.Value.Obj);
                        }
                        else
                        {
                            lblVal.Text = p.Value.Obj.ToString();
                        }

                        lblVal.LogProp = p.Value;
                        lblVal.Key = p.Key;
                        // Filterable values are bold, underlined and clickable; a value starts red
                        // and filtered when the label with the same key in the snapshot was
                        // filtered.
                        if (p.Value.Availability == Availability.Filterable)
                        {
                            lblVal.Click += FiltreLabel_Click;
                            lblVal.Font = new Font(lblVal.Font, FontStyle.Bold | FontStyle.Underline);

                            if (IsFiltreOn(lblVal))
                            {
                                lblVal.ForeColor = Color.Red;
                                lblVal.Filtre = true;
                            }
                        }
                        pValues.Controls.Add(lblVal);

                        // Rows are 1.5 label heights apart; for a 17-pixel label that is 25.5,
                        // which Math.Round turns into 26.
                        top += (int)Math.Round(lbl.Height * 1.5f);
                    }
                }
            }

            // Point logs use text boxes, show the Modifier button and hide the filter mode choice.
            if (graphElement is PointLog)
            {
                pointLog = graphElement as PointLog;
                rbConsolid.Visible = false;
                rbFilter.Visible = false;
                btnModif.Visible = true;
                top = 0;

                // True when the operation_code value prints as "2"; this gives the coral
                // background, and green otherwise.
                var showOperator = pointLog.LstLogProp.Where(p => p.Key == "operation_code" && p.Value.Obj.ToString() == "2").Select(p => p.Key).Count() > 0;

                BackColor = Color.FromKnownColor(showOperator ? KnownColor.LightCoral : KnownColor.LightGreen);

                foreach (var p in pointLog.LstLogProp)
                {
                    if (p.Value.PointAvailability == PointAvailability.Displayable || p.Value.PointAvailability == PointAvailability.Editable)
                    {
                        // Set false when a combo box replaces the text box; the text box is then
                        // still added, but hidden.
                        var visible = true;
                        // With operation code 2 the good-pieces row is skipped, otherwise the
                        // bad-pieces and cause rows are; the skip happens before the caption is
                        // made, so no gap is left.
                        if ((showOperator && p.Key == "number_of_good_pieces") ||
                            (!showOperator && (p.Key == "number_of_bad_pieces" || p.Key == "cause_of_bad_pieces")))
                        {
                            continue;
                        }

                        lbl = new Label();
                        lbl.Font = new Font(lbl.Font.FontFamily, 10);
                        lbl.Top = top;
                        lbl.AutoSize = true;
                        lbl.Anchor = AnchorStyles.Right | AnchorStyles.Top;
                        lbl.TextAlign = ContentAlignment.MiddleRight;
                        lbl.Text = p.Value.Text + " : ";
                        pLabels.Controls.Add(lbl);

                        txt = new EditTextBox { Font = new Font(lbl.Font.FontFamily, 10), Top = top, Width = 200 };

                        if (p.Key == "operation_code")
                        {
                            causeRebut = (int)p.Value.Obj;
                            txt.Text = mdeDesigner.Serveur.SrvParams.GetCodeMde(causeRebut);
                        }
                        else if (p.Key == "cause_of_bad_pieces")
                        {
                            // An editable cause becomes a combo box of the server's cause texts,
                            // but only when that list has entries.
                            if (p.Value.PointAvailability == PointAvailability.Editable && mdeDesigner.Serveur.SrvParams.ListRebutCausesText.Count > 0)
                            {
                                visible = false;
                                var comboBoxTmp = new ComboBox { Font = new Font(lbl.Font.FontFamily, 10), Top = top, Width = 200 };

                                foreach (var pair in mdeDesigner.Serveur.SrvParams.ListRebutCausesText)
                                {
                                    comboBoxTmp.Items.Add(pair.Value);

                                    // Preselects the entry whose key equals the stored cause
                                    // number.
                                    if (pair.Key.Equals((int)p.Value.Obj))
                                    {
                                        comboBoxTmp.SelectedItem = pair.Value;
                                    }
                                }

                                comboBoxTmp.SelectedIndexChanged += comboBoxTmp_SelectedIndexChanged;
                                pValues.Controls.Add(comboBoxTmp);
                            }
                            else
                            {
                                causeRebut = (int)p.Value.Obj;
                                txt.Text = mdeDesigner.Serveur.SrvParams.GetRebutCauses(causeRebut);
                            }
                            // In both branches the text box ends up holding the raw cause number;
                            // Modifier parses this text, and the combo box writes into it.
                            txt.Text = p.Value.Obj.ToString();
                        }
                        else if (p.Key == "reserve_2" || p.Key == "time_of_cycle_seconds")
                        {
                            // Shows the raw seconds, followed in parentheses by their
                            // hour-minute-second form.
                            txt.Text = p.Value.Obj + " (" + MdeNetUtils.ConvertSecondToHourMinSec(p.Value.Obj.ToString()) + ")";
                        }
                        else
                        {
                            txt.Text = p.Value.Obj.ToString();
                        }
                        // Only text boxes that are not read-only are written back by
                        // btnModif_Click.
                        txt.ReadOnly = p.Value.PointAvailability == PointAvailability.Displayable;
                        txt.Key = p.Key;
                        txt.LogProp = p.Value;
                        // The key is used as the control name so comboBoxTmp_SelectedIndexChanged
                        // can find the hidden cause box with Controls.Find.
                        txt.Name = p.Key;
                        txt.Visible = visible;
                        pValues.Controls.Add(txt);

                        top += (int)Math.Round(lbl.Height * 1.5f);
                    }
                }
            }

            // A header label gets no rows; only its reference is kept.
            if (graphElement is HeaderLabel)
            {
                headerLabel = graphElement as HeaderLabel;
            }
        }

        /// <summary>
        /// Right-aligns the captions and sizes the form to the rows. The labels are anchored right,
        /// so when pLabels.Width changes on the last line they move with the right edge and stay
        /// flush.
        /// </summary>
        private void AlignLabels()
        {
            int labelMaxWidth = 0, valueMaxWidth = 0;

            int bottom = 0;
            // The cast holds because pLabels receives only Label controls; bottom ends at the
            // lower edge of the last label added.
            foreach (Label l in pLabels.Controls)
            {
                if (l.Width > labelMaxWidth)
                {
                    labelMaxWidth = l.Width;
                }
                bottom = l.Top + l.Height;
            }

            foreach (Label l in pLabels.Controls)
            {
                l.Left = (pLabels.Width - l.Width);
            }

            foreach (Control c in pValues.Controls)
            {
                if (c.Width > valueMaxWidth)
                {
                    valueMaxWidth = c.Width;
                }
            }

            // For example, captions up to 120 wide and values up to 200 give a form 370 wide.
            Width = labelMaxWidth + valueMaxWidth + 50;
            // Removes the unused height below the last caption, keeping a 25-pixel margin; with a
            // panel 373 high and bottom 260, Height shrinks by 88.
            Height -= (pLabels.Height - bottom) - 25;
            pLabels.Width = labelMaxWidth + 25;
        }

        /// <summary>
        /// Searches the snapshot for a label with the same key. Any exception returns false,
        /// including a null snapshot or a snapshot that holds point-log text boxes, whose cast to
        /// FiltreLabel throws.
        /// </summary>
        private bool IsFiltreOn(FiltreLabel aLabel)
        {
            FiltreLabel lbl = null;
            int i = 0;

            try
            {

                while (i < oldLabels.Length && lbl == null)
                {
                    if (((FiltreLabel)oldLabels[i]).Key.Equals(aLabel.Key))
                    {
                        lbl = ((FiltreLabel)oldLabels[i]);
                    }
                    i++;
                }
                if (lbl != null && lbl.Filtre)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Clears the filter flag on the snapshot and on the current labels, then raises
        /// FilterChanged, which then reports an empty dictionary and FilterType.None; exceptions
        /// are swallowed.
        /// </summary>
        public void ClearFilters()
        {
            try
            {
                foreach (var oldLabel in (oldLabels ?? new Control[0]).OfType<FiltreLabel>())
                {
                    oldLabel.Filtre = false;
                }

                foreach (FiltreLabel lbl in pValues.Controls.OfType<FiltreLabel>())
                {
                    lbl.Filtre = false;
                }

                OnFilterChanged();
            }
            catch
            {
                // ignored
            }
        }

        /// <summary>
        /// Each click toggles the filter, red for on and black for off, and reports the new set at
        /// once.
        /// </summary>
        private void FiltreLabel_Click(object sender, EventArgs e)
        {
            if (sender is FiltreLabel)
            {
                var lbl = sender as FiltreLabel;

                if (lbl.Filtre)
                {
                    lbl.ForeColor = Color.Black;
                    lbl.Filtre = false;
                }
                else
                {
                    lbl.ForeColor = Color.Red;
                    lbl.Filtre = true;
                }
                OnFilterChanged();
            }
        }

        /// <summary>
        /// Rebuilds listLogProperty from the labels shown now, keeping the first label per key. An
        /// empty set always gives None, whatever radio button is checked; otherwise Filter takes
        /// precedence over Consolid.
        /// </summary>
        protected void OnFilterChanged()
        {
            var type = FilterType.None;

            if (FilterChanged != null)
            {
                listLogProperty = new Dictionary<string, LogProperty>();

                foreach (FiltreLabel lbl in pValues.Controls.OfType<FiltreLabel>())
                {
                    if (lbl.Filtre && !listLogProperty.ContainsKey(lbl.Key))
                        listLogProperty.Add(lbl.Key, lbl.LogProp);
                }

                if (listLogProperty.Count == 0)
                    type = FilterType.None;
                else if (rbFilter.Checked)
                    type = FilterType.Filter;
                else if (rbConsolid.Checked)
                    type = FilterType.Consolid;

                FilterChanged(listLogProperty, type);
            }
        }

        /// <summary>
        /// Both radio buttons share this handler, so one switch raises FilterChanged twice, once
        /// for each button. The chosen mode is saved in PluginParams so the next ShowDialog
        /// restores it.
        /// </summary>
        private void ConsolidFiltre_CheckedChanged(object sender, EventArgs e)
        {
            OnFilterChanged();
            if (rbFilter.Checked)
            {
                if (!Globals.PluginParams.FormDetailFilterType.Equals(FilterType.Filter))
                {
                    Globals.PluginParams.FormDetailFilterType = FilterType.Filter;
                    return;
                }
            }
            if (rbConsolid.Checked)
            {
                if (!Globals.PluginParams.FormDetailFilterType.Equals(FilterType.Consolid))
                    Globals.PluginParams.FormDetailFilterType = FilterType.Consolid;
            }
        }

        /// <summary>
        /// Runs even while a child control has focus, because KeyPreview is set in
        /// InitializeComponent.
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);

            // KeyPreview lets the form see Escape even while a child control has focus.
            if (e.KeyChar == (char)Keys.Escape)
            {
                IsOpen = false;
                Hide();
            }
        }

        #region Visual

        private void btnClose_Click(object sender, EventArgs e)
        {
            IsOpen = false;
            Hide();
        }

        /// <summary>
        /// Resets the designer's zoom; the form itself is left unchanged.
        /// </summary>
        private void btnZoom100_Click(object sender, EventArgs e)
        {
            mdeDesigner.UnZoom();
        }

        /// <summary>
        /// Highlights the previous log in the drawer list that matches its type, then shows it. If
        /// the cast or the highlight throws, Init is never reached and the form keeps the current
        /// element.
        /// </summary>
        private void btnPrevious_Click(object sender, EventArgs e)
        {
            if (graphElement is Log && ((Log)graphElement).Previous != null)
            {
                try
                {
                    if (graphElement is PeriodLog)
                    {
                        mdeDesigner.Drawer.ListPeriodLogs.HighLightLog(((PeriodLog)((graphElement as Log).Previous)), mdeDesigner);
                    }

                    if (graphElement is PointLog)
                    {
                        mdeDesigner.Drawer.ListPointLogs.HighLightLog(((PointLog)((graphElement as Log).Previous)), mdeDesigner);
                    }

                    Init(((Log)graphElement).Previous);
                }
                catch
                {
                    return;
                }
            }
        }

        /// <summary>
        /// Works like btnPrevious_Click with NextLog; exceptions are swallowed the same way.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            if (graphElement is Log && ((Log)graphElement).NextLog != null)
            {
                try
                {
                    if (graphElement is PeriodLog)
                    {
                        mdeDesigner.Drawer.ListPeriodLogs.HighLightLog(((PeriodLog)((graphElement as Log).NextLog)), mdeDesigner);
                    }

                    if (graphElement is PointLog)
                    {
                        mdeDesigner.Drawer.ListPointLogs.HighLightLog(((PointLog)((graphElement as Log).NextLog)), mdeDesigner);
                    }

                    Init(((Log)graphElement).NextLog);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Reached only for point logs, since the button is visible only then. Each editable text
        /// box is parsed into its property; if the database update succeeds, the log is rebuilt
        /// from those properties, and if it fails they are reloaded from the log.
        /// </summary>
        private void btnModif_Click(object sender, EventArgs e)
        {
            EditTextBox txt;

            foreach (var c in pValues.Controls)
            {
                if (c is EditTextBox)
                {
                    txt = c as EditTextBox;

                    if (!txt.ReadOnly)
                    {
                        pointLog.LstLogProp[txt.Key].ParseNSetValue(txt.Text);
                    }
                }
            }

            if (Globals.DbManager.UpdateLog(mdeDesigner.Serveur.SrvParams.DbTablesYear, pointLog.Nr, pointLog.GetDbObjects(), mdeDesigner.Serveur.ServeurID))
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_14"));
                pointLog.ResetFromLogProperties();
            }
            else
            {
                MessageBox.Show(Globals.Lang.GetMsg("msg_15"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                pointLog.SetProperties();
            }
        }

        /// <summary>
        /// Writes the key of the selected cause text into the hidden cause text box. Nothing
        /// happens when no item is selected; if two causes share a text, the last key in the list
        /// is kept.
        /// </summary>
        private void comboBoxTmp_SelectedIndexChanged(object sender, EventArgs e)
        {
            foreach (var pair in mdeDesigner.Serveur.SrvParams.ListRebutCausesText)
            {
                if (((ComboBox)sender).SelectedIndex > -1 && ((ComboBox)sender).Items[((ComboBox)sender).SelectedIndex].Equals(pair.Value))
                {
                    const string key = "cause_of_bad_pieces";
                    var ctn = pValues.Controls.Find(key, false);
                    if (ctn.Length != 0 && ctn[0] is EditTextBox)
                    {
                        ctn[0].Text = pair.Key.ToString();
                    }

                }
            }
        }

        /// <summary>
        /// Disposes the designer's component container before the form's own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();

            base.Dispose(disposing);
        }

        /// <summary>
        /// Docks pTop at the top, pBottom at the bottom, pLabels on the left (200 wide) and pValues
        /// in the rest, wires both radio buttons to one handler, and sets KeyPreview for Escape.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDetails));
            this.pTop = new System.Windows.Forms.Panel();
            this.pLabels = new System.Windows.Forms.Panel();
            this.pValues = new System.Windows.Forms.Panel();
            this.pBottom = new System.Windows.Forms.Panel();
            this.btnModif = new System.Windows.Forms.Button();
            this.btnPrevious = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.btnZoom100 = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.rbFilter = new System.Windows.Forms.RadioButton();
            this.rbConsolid = new System.Windows.Forms.RadioButton();
            this.pBottom.SuspendLayout();
            this.SuspendLayout();
            // 
            // pTop
            // 
            this.pTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pTop.Location = new System.Drawing.Point(0, 0);
            this.pTop.Name = "pTop";
            this.pTop.Size = new System.Drawing.Size(455, 46);
            this.pTop.TabIndex = 0;
            // 
            // pLabels
            // 
            this.pLabels.Dock = System.Windows.Forms.DockStyle.Left;
            this.pLabels.Location = new System.Drawing.Point(0, 46);
            this.pLabels.Name = "pLabels";
            this.pLabels.Size = new System.Drawing.Size(200, 373);
            this.pLabels.TabIndex = 0;
            // 
            // pValues
            // 
            this.pValues.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pValues.Location = new System.Drawing.Point(200, 46);
            this.pValues.Name = "pValues";
            this.pValues.Size = new System.Drawing.Size(255, 373);
            this.pValues.TabIndex = 1;
            // 
            // pBottom
            // 
            this.pBottom.Controls.Add(this.btnModif);
            this.pBottom.Controls.Add(this.btnPrevious);
            this.pBottom.Controls.Add(this.btnNext);
            this.pBottom.Controls.Add(this.btnZoom100);
            this.pBottom.Controls.Add(this.btnClose);
            this.pBottom.Controls.Add(this.rbFilter);
            this.pBottom.Controls.Add(this.rbConsolid);
            this.pBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pBottom.Location = new System.Drawing.Point(0, 419);
            this.pBottom.Name = "pBottom";
            this.pBottom.Size = new System.Drawing.Size(455, 101);
            this.pBottom.TabIndex = 2;
            // 
            // btnModif
            // 
            this.btnModif.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnModif.Location = new System.Drawing.Point(200, 21);
            this.btnModif.Name = "btnModif";
            this.btnModif.Size = new System.Drawing.Size(75, 23);
            this.btnModif.TabIndex = 7;
            this.btnModif.Text = "Modifier";
            this.btnModif.UseVisualStyleBackColor = true;
            this.btnModif.Click += new System.EventHandler(this.btnModif_Click);
            // 
            // btnPrevious
            // 
            this.btnPrevious.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
            this.btnPrevious.Image = ((System.Drawing.Image)(resources.GetObject("btnPrevious.Image")));
            this.btnPrevious.Location = new System.Drawing.Point(3, 58);
            this.btnPrevious.Name = "btnPrevious";
            this.btnPrevious.Size = new System.Drawing.Size(40, 40);
            this.btnPrevious.TabIndex = 6;
            this.btnPrevious.UseVisualStyleBackColor = true;
            this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
            // 
            // btnNext
            // 
            this.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnNext.Image = ((System.Drawing.Image)(resources.GetObject("btnNext.Image")));
            this.btnNext.Location = new System.Drawing.Point(412, 58);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(40, 40);
            this.btnNext.TabIndex = 5;
            this.btnNext.UseVisualStyleBackColor = true;
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // btnZoom100
            // 
            this.btnZoom100.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnZoom100.Location = new System.Drawing.Point(287, 21);
            this.btnZoom100.Name = "btnZoom100";
            this.btnZoom100.Size = new System.Drawing.Size(75, 23);
            this.btnZoom100.TabIndex = 4;
            this.btnZoom100.Text = "Zoom 100%";
            this.btnZoom100.UseVisualStyleBackColor = true;
            this.btnZoom100.Click += new System.EventHandler(this.btnZoom100_Click);
            // 
            // btnClose
            // 
            this.btnClose.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnClose.Location = new System.Drawing.Point(368, 21);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 3;
            this.btnClose.Text = "Fermer";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // rbFilter
            // 
            this.rbFilter.AutoSize = true;
            this.rbFilter.Location = new System.Drawing.Point(22, 37);
            this.rbFilter.Name = "rbFilter";
            this.rbFilter.Size = new System.Drawing.Size(59, 17);
            this.rbFilter.TabIndex = 1;
            this.rbFilter.TabStop = true;
            this.rbFilter.Text = "Filtrage";
            this.rbFilter.UseVisualStyleBackColor = true;
            this.rbFilter.CheckedChanged += new System.EventHandler(this.ConsolidFiltre_CheckedChanged);
            // 
            // rbConsolid
            // 
            this.rbConsolid.AutoSize = true;
            this.rbConsolid.Location = new System.Drawing.Point(22, 14);
            this.rbConsolid.Name = "rbConsolid";
            this.rbConsolid.Size = new System.Drawing.Size(88, 17);
            this.rbConsolid.TabIndex = 0;
            this.rbConsolid.TabStop = true;
            this.rbConsolid.Text = "Consolidation";
            this.rbConsolid.UseVisualStyleBackColor = true;
            this.rbConsolid.CheckedChanged += new System.EventHandler(this.ConsolidFiltre_CheckedChanged);
            // 
            // FormDetails
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(455, 520);
            this.ControlBox = false;
            this.Controls.Add(this.pValues);
            this.Controls.Add(this.pLabels);
            this.Controls.Add(this.pBottom);
            this.Controls.Add(this.pTop);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormDetails";
            this.ShowInTaskbar = false;
            this.Text = "Data";
            this.pBottom.ResumeLayout(false);
            this.pBottom.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
