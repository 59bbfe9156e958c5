/*
 * Lets the user edit a file name and its plan and program indices, and previews the resulting pool
 * and machine names. The caller sets the public properties before showing the form, and Load
 * copies them into the controls. Depending on Globals.PluginParams.ShowAlphanumericFileIndexes,
 * the new indices are entered either in numeric up-downs or in two-character upper-case text
 * boxes. Every change to the name, an index or a checkbox rebuilds the preview through
 * ComposeFilename. OK checks the combined name against a character pattern and stores the new
 * indices and NewFilename only if the check passes.
 */
using System;
using System.Windows.Forms;
using System.Text.RegularExpressions;

namespace DncnetPlugin
{
    public partial class FormSetFileIndices : Form
    {
        private string _indexPlan;
        public string PoolName { get; set; }
        public string MachineName { get; set; }
        public string Filename { get; set; }
        public bool IsImportedPart { get; set; }
        public bool SetIndices { get; set; }

        public string IndexPlan
        {
            get { return _indexPlan; }
            set
            {
                _indexPlan = value;
                int tempVal;
                // The current numeric index becomes the up-down's floor, so numeric mode cannot
                // pick a lower index: "03" gives a minimum of 3, and a non-numeric or null value
                // gives 0.
                NudPlan.Minimum = int.TryParse(value, out tempVal) ? tempVal : 0;
            }
        }

        private bool _isIplDefined;
        public bool IsIplDefined
        {
          get { return _isIplDefined; }
          set
          {
            _isIplDefined = value;
            // Setting Checked raises ChkIsIplDefined_CheckedChanged, which can change the other
            // box. Assigning IsIplDefined = false after IsIprDefined = true therefore clears the
            // program flag as well.
            ChkIsIplDefined.Checked = _isIplDefined;
          }
        }

        private string _indexProgram;
        public string IndexProgram
        {
            get { return _indexProgram; }
            set
            {
                _indexProgram = value;
                int tempVal;
                NudProgram.Minimum = int.TryParse(value, out tempVal) ? tempVal : 0;
            }
        }

        private bool _isIprDefined;
        public bool IsIprDefined
        {
          get { return _isIprDefined; }
          set
          {
            _isIprDefined = value;
            // Checking this box through its handler also checks the plan box, so IsIprDefined =
            // true implies IsIplDefined = true.
            ChkIsIprDefined.Checked = _isIprDefined;
          }
        }

        /// <summary>
        /// Holds only the base name without indices, and stays empty unless OK passes validation.
        /// </summary>
        private string _newFilename = string.Empty;
        public string NewFilename
        {
            get { return _newFilename; }
        }

        public FormSetFileIndices()
        {
            InitializeComponent();
        }

        private void FormSetFileIndices_Load(object sender, EventArgs e)
        {
            txtFilename.Text = Filename;
            txtPoolName1.Text = PoolName;
            txtPoolName2.Text = PoolName;

            // The base name can be edited only for imported parts or when SetIndices is true.
            txtFilename.ReadOnly = !IsImportedPart && !SetIndices;

            NudPlan.Visible = !Globals.PluginParams.ShowAlphanumericFileIndexes;
            NudProgram.Visible = !Globals.PluginParams.ShowAlphanumericFileIndexes;
            TxtNewIndexPlan.Visible = Globals.PluginParams.ShowAlphanumericFileIndexes;
            TxtNewIndexProgram.Visible = Globals.PluginParams.ShowAlphanumericFileIndexes;

            if (Globals.PluginParams.ShowAlphanumericFileIndexes)
            {
                TxtNewIndexPlan.Text = _indexPlan;
                TxtNewIndexProgram.Text = _indexProgram;
            }
            else
            {
                int tempVal = 0;
                // A non-numeric index starts at 0, the same value its Minimum was given.
                NudPlan.Value = int.TryParse(_indexPlan, out tempVal) ? tempVal : 0;
                NudProgram.Value = int.TryParse(_indexProgram, out tempVal) ? tempVal : 0;
            }
            // The read-only fields show the indices exactly as received, before any edit.
            TxtActIndexPlan.Text = _indexPlan;
            TxtActIndexProgram.Text = _indexProgram;

            Translate();

            if (Globals.PluginParams.ShowAlphanumericFileIndexes)
            {
                TxtNewIndexPlan.Focus();
            }
            else
            {
                NudPlan.Focus();
            }
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            txtErrorMsg.Text = string.Empty;

            if (!Globals.PluginParams.ShowAlphanumericFileIndexes)
            {
                // In numeric mode the hidden text boxes carry the formatted values used below, so
                // 7 becomes "07". This happens whatever the checkboxes say.
                TxtNewIndexPlan.Text = NudPlan.Value >= 0 ? NudPlan.Value.ToString("00") : string.Empty;
                TxtNewIndexProgram.Text = NudProgram.Value >= 0 ? NudProgram.Value.ToString("00") : string.Empty;
            }

            // An index is appended only when its text is non-empty and its checkbox flag is set.
            // For example, name "ABC" with plan "02" and program "05", both flagged, is checked as
            // "ABC-02-05".
            var indexPlan = !string.IsNullOrEmpty(TxtNewIndexPlan.Text) && _isIplDefined ? string.Format("-{0}", TxtNewIndexPlan.Text) : string.Empty;
            var indexProgram = !string.IsNullOrEmpty(TxtNewIndexProgram.Text) && _isIprDefined ? string.Format("-{0}", TxtNewIndexProgram.Text) : string.Empty;

            // Only letters, digits, dot, underscore and hyphen are accepted, and at least one
            // character is required, so an empty name with no indices fails.
            var match = Regex.Match(string.Format("{0}{1}{2}", txtFilename.Text, indexPlan, indexProgram), @"^([A-Za-z0-9._\-]+)$", RegexOptions.IgnoreCase);
            if (match.Success)
            {
                _indexPlan = TxtNewIndexPlan.Text;
                _indexProgram = TxtNewIndexProgram.Text;

                _newFilename = txtFilename.Text;
            }
            else
            {
                txtErrorMsg.Text = Globals.Lang.GetMsg("msg_71");
                // Overrides btnOk's DialogResult.OK so the dialog stays open to show the error.
                DialogResult = DialogResult.None;
            }
        }

        private void ChkIsIplDefined_CheckedChanged(object sender, EventArgs e)
        {
            _isIplDefined = ChkIsIplDefined.Checked;
            // A program index requires a plan index, so clearing the plan flag also clears the
            // program flag.
            if (!_isIplDefined && ChkIsIprDefined.Checked)
            {
                ChkIsIprDefined.Checked = false;
            }
            ComposeFilename();
        }

        private void ChkIsIprDefined_CheckedChanged(object sender, EventArgs e)
        {
            _isIprDefined = ChkIsIprDefined.Checked;
            if (_isIprDefined && !ChkIsIplDefined.Checked)
            {
                ChkIsIplDefined.Checked = true;
            }

            ComposeFilename();
        }

        private void txtDirName_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode.Equals(Keys.Return))
            {
              // Reuses the OK validation. A non-empty error text means it failed, so the dialog is
              // not closed.
              btnOk_Click(txtFilename, new EventArgs());
              if (!string.IsNullOrEmpty(txtErrorMsg.Text)) return;
              DialogResult = DialogResult.OK;
            }
        }
        
        private void NudPlanProgram_ValueChanged(object sender, EventArgs e)
        {
            // Setting these texts raises their TextChanged handlers as well, and an unchecked
            // index becomes empty text.
            TxtNewIndexPlan.Text = (int)NudPlan.Value >= 0 && _isIplDefined ? string.Format("{0:00}", (int)NudPlan.Value) : string.Empty;
            TxtNewIndexProgram.Text = (int)NudProgram.Value >= 0 && _isIprDefined ? string.Format("{0:00}", (int)NudProgram.Value) : string.Empty;

            ComposeFilename();
        }
        private void txtFilename_TextChanged(object sender, EventArgs e)
        {
            ComposeFilename();
        }
        private void TxtNewIndexPlan_TextChanged(object sender, EventArgs e)
        {
            ComposeFilename();
        }
        private void TxtNewIndexProgram_TextChanged(object sender, EventArgs e)
        {
            ComposeFilename();
        }
        /// <summary>
        /// Rebuilds both previews from the current controls. Machine "M1", name "ABC" and a flagged
        /// plan "02" give the pool name "ABC-02" and the machine name "M1-ABC-02".
        /// </summary>
        private void ComposeFilename()
        {
            var indexPlan = !string.IsNullOrEmpty(TxtNewIndexPlan.Text) && _isIplDefined ? string.Format("-{0}", TxtNewIndexPlan.Text) : string.Empty;
            var indexProgram = !string.IsNullOrEmpty(TxtNewIndexProgram.Text) && _isIprDefined ? string.Format("-{0}", TxtNewIndexProgram.Text) : string.Empty;

            txtPoolResultFilename.Text = string.Format("{0}{1}{2}", txtFilename.Text, indexPlan, indexProgram);
            txtMachineResultFilename.Text = string.Format("{0}-{1}{2}{3}", MachineName, txtFilename.Text, indexPlan, indexProgram);
        }

        private void Translate()
        {
            // The title is formatted with the Filename property as received, not the edited text.
            Text = Globals.Lang.GetMsg("FormSetFileIndicesTitle", Filename);
            lblFilename.Text = Globals.Lang.GetMsg("FormSetFileIndicesFilename");
            lblIMPlan.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblIMPlan");
            lblIMProgram.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblIMProgram");
            LblIndicesAct.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblIndicesAct");
            LblIndicesNew.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblIndicesNew");
            lblPoolResultFilename.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblPoolResultFilename");
            lblMachineResultFilename.Text = Globals.Lang.GetMsg("FormSetFileIndicesLblMachineResultFilename");
            btnOk.Text = Globals.Lang.GetMsg("btnOk");
            btnCancel.Text = Globals.Lang.GetMsg("btnCancel");
        }
    }
}
