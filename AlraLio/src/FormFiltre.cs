/*
 * Shows a filter dialog whose check boxes are two-way bound to a Filtre object, so each click
 * writes into it at once. After the form has loaded, every change is also passed to the parent
 * window's FilterChanged. The Fermer button saves the Filtre and closes the form.
 */
using System.Windows.Forms;

namespace AlraLio {
    internal partial class FormFiltre : Form
    {
        private readonly MainInterface  _parent;
        private readonly Filtre         _filtre;
        /// <summary>
        /// Stays false until Load, so CheckedChanged events raised while the form is still being
        /// built are not forwarded to the parent.
        /// </summary>
        private bool                    _propagate;

        internal FormFiltre(MainInterface aParent, Filtre aFiltre)
        {
            InitializeComponent();
            Globals.SetContainerLanguage(this);

            _filtre = aFiltre;
            _parent = aParent;

            // OnPropertyChanged writes each Checked change into _filtre as soon as it happens, not
            // when the control is validated.
            cbUser.DataBindings.Add("Checked", _filtre, "User", true, DataSourceUpdateMode.OnPropertyChanged);
            cbTous.DataBindings.Add("Checked", _filtre, "PourTous", true, DataSourceUpdateMode.OnPropertyChanged);
            cbSousObjet.DataBindings.Add("Checked", _filtre, "SousObjet", true, DataSourceUpdateMode.OnPropertyChanged);
            cbFaible.DataBindings.Add("Checked", _filtre, "Faible", true, DataSourceUpdateMode.OnPropertyChanged);
            cbMoyen.DataBindings.Add("Checked", _filtre, "Moyen", true, DataSourceUpdateMode.OnPropertyChanged);
            cbEleve.DataBindings.Add("Checked", _filtre, "Eleve", true, DataSourceUpdateMode.OnPropertyChanged);
            cbToutesNotes.DataBindings.Add("Checked", _filtre, "ToutesNotes", true, DataSourceUpdateMode.OnPropertyChanged);
            cbSystem.DataBindings.Add("Checked", _filtre, "System", true, DataSourceUpdateMode.OnPropertyChanged);

            // The all-notes option is shown only to users whose Droit equals Globals.DR_ADMIN.
            cbToutesNotes.Visible = aParent.Utilisateur.Droit == Globals.DR_ADMIN;
            // Sets the starting enabled state of the two recipient boxes from cbToutesNotes.
            ToutesNotesRefresh();

            // cbToutesNotes also keeps its designer handler, so one click both refreshes the
            // recipient boxes and reaches FilterChanged.
            cbTous.CheckedChanged += FilterChanged;
            cbUser.CheckedChanged += FilterChanged;
            cbFaible.CheckedChanged += FilterChanged;
            cbMoyen.CheckedChanged += FilterChanged;
            cbEleve.CheckedChanged += FilterChanged;
            cbSousObjet.CheckedChanged += FilterChanged;
            cbToutesNotes.CheckedChanged += FilterChanged;
            cbSystem.CheckedChanged += FilterChanged;
        }

        private void BtnFermer_Click(object sender, System.EventArgs e)
        {
            // Within this form, Save is called only from this button; earlier changes were already
            // forwarded to the parent as they happened.
            _filtre.Save();
            Close();
        }

        private void FilterChanged(object sender, System.EventArgs eventArgs)
        {
            if (!_propagate)
                return;

            _parent.FilterChanged(_filtre);
        }

        private void cbToutesNotes_CheckedChanged(object sender, System.EventArgs eventArgs)
        {
            ToutesNotesRefresh();
        }

        private void ToutesNotesRefresh()
        {
            // While cbToutesNotes is checked, both recipient boxes are disabled; unchecking it
            // enables them again.
            cbTous.Enabled = !cbToutesNotes.Checked;
            cbUser.Enabled = !cbToutesNotes.Checked;
        }

        private void FormFiltre_Load(object sender, System.EventArgs e)
        {
            // From this point on, check box changes are forwarded to the parent.
            _propagate = true;
        }
    }
}
