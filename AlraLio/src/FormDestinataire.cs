using System;
using System.Collections.Generic;
using System.Windows.Forms;
using BrightIdeasSoftware;

namespace AlraLio
{
    public partial class FormDestinataire : Form
    {
        private readonly TypedObjectListView<DestinataireModel> olvDestinataireData;
        private Etat etatEdition;

        /// <summary>
        /// Constructeur de la form FormDestinataire
        /// </summary>
        public FormDestinataire()
        {
            this.InitializeComponent();
            // OlvDestinataire only exists after InitializeComponent, so this must come after it.
            olvDestinataireData = new TypedObjectListView<DestinataireModel>(OlvDestinataire);
            this.olvColCommentaire.FillsFreeSpace = true;
        }

        /// <summary>
        /// Accesseur permettant d'obtenir et de modifier la liste des destinataires
        /// </summary>
        public IList<DestinataireModel> DataSource
        {
            get { return olvDestinataireData.Objects; }
            set { olvDestinataireData.Objects = value; }
        }

        /// <summary>
        /// Accesseur permettant d'obtenir et de modifier l'état de la form (ceci modifie l'état des éléments à afficher et leur activation)
        /// </summary>
        public Etat EtatEdition
        {
            get { return this.etatEdition; }
            set
            {
                // The state is only read when the form loads. It must be set before the form is
                // shown to affect the controls.
                if (this.etatEdition != value)
                {
                    this.etatEdition = value;
                }
            }
        }

        /// <summary>
        /// Méthode appelée automatiquement lors de l'ouverture de la form
        /// </summary>
        private void FormDestinataire_Load(object sender, EventArgs e)
        {
            // This skips the translation lookups when the form is opened in the designer.
            if (!this.DesignMode)
            {
                this.InitializeEmptyListMsg();
                // In view mode, editing and ticking are disabled and OK is hidden. Cancel,
                // relabelled Close, still returns DialogResult.Cancel.
                if (etatEdition == Etat.aff)
                {
                    this.OlvDestinataire.CellEditActivation = ObjectListView.CellEditActivateMode.None;
                    this.btnCancel.Text = Globals.Lang.GetMsg("Close");
                    this.btnOk.Visible = false;
                    this.olvColSelection.IsEditable = false;
                }
                else
                {
                    this.btnCancel.Text = Globals.Lang.GetMsg("Cancel");
                    this.btnOk.Visible = true;
                }
                this.Translate();
            }
        }

        /// <summary>
        /// Message affiché tant que la liste des destinataires est vide
        /// </summary>
        private void InitializeEmptyListMsg()
        {
            this.OlvDestinataire.EmptyListMsg = Globals.Lang.GetMsg("EmptyList");
        }

        /// <summary>
        /// Méthode permettant de traduire les éléments graphiques de la form
        /// </summary>
        private void Translate()
        {
            this.OlvDestinataire.EmptyListMsg = Globals.Lang.GetMsg("EmptyList");
        }
    }
}
