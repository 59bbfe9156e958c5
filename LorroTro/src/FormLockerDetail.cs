/*
 * Runs a dialog that creates or edits a Locker. A constructor binds the store combo to the list
 * from Globals.EntityManagerInterface and preselects a store. Load then copies an existing locker
 * into the inputs, or seeds the numeric boxes with "0". OK calls ObjectModify when ActLocker is
 * set and ObjectAdd otherwise. Both parse the numeric boxes, turn away a zero width or depth by
 * setting DialogResult to None, and otherwise pass the locker to the entity manager.
 */
using syreTix;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;


namespace LorroTro
{
    public partial class FormLockerDetail : Form
    {

        /// <summary>
        /// The locker being edited. It must be set before the dialog is shown, because Load and
        /// BtnOk_Click read it; null means OK adds a new locker.
        /// </summary>
        private Locker actLocker;

        /// <summary>
        /// Gets or sets the act Locker.
        /// </summary>
        /// <value>
        /// The act Locker.
        /// </value>
        public Locker ActLocker
        {
            get { return actLocker; }
            set { actLocker = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="FormLockerDetail"/> class.
        /// </summary>
        /// <param name="storeID">Id of the store.</param>
        public FormLockerDetail(int storeID)
        {
            // InitializeComponent has to run first, because InitializeCmbStore and Translate both
            // write to the controls it creates.
            InitializeComponent();
            InitializeCmbStore(storeID);
            Translate();
        }

        public FormLockerDetail(CtlStoreList.ModelStore store)
        {
            // Same order as the other constructor, but the store is taken from a list model rather
            // than looked up by ID.
            InitializeComponent();
            InitializeCmbStore(store);
            Translate();
        }


        /// <summary>
        /// Handles the Load event of the FormLockerDetail control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void FormLockerDetail_Load(object sender, EventArgs e)
        {
            // The fields are filled only for a locker with a nonempty name; any other case is
            // treated as new and gets zeroed numeric boxes.
            if (ActLocker != null && !String.IsNullOrEmpty(ActLocker.LockerName))
            {
                TxtLockerName.Text = ActLocker.LockerName;
                // Points the combo at the locker's store name through the selected item, then the
                // index, then the display text.
                CmbStoreName.SelectedItem = ActLocker.Store.StoreName;
                CmbStoreName.SelectedIndex = CmbStoreName.Items.IndexOf(ActLocker.Store.StoreName);
                CmbStoreName.Text = ActLocker.Store.StoreName;
                TxtLayer.Text = ActLocker.Layer.ToString();
                TxtDeep.Text = ActLocker.Deep.ToString();
                TxtWidth.Text = ActLocker.Width.ToString();
            }
            else
            {
                // A new locker starts at "0", so width and depth must be changed before ObjectAdd
                // will save it.
                TxtLayer.Text = "0";
                TxtDeep.Text = "0";
                TxtWidth.Text = "0";
            }

            TxtLockerName.Select();
        }
        /// <summary>
        /// Màj combobox Nom de magasin en y affectant Id magasin passé en parametre en guise de nom par défaut.
        /// </summary>
        /// <param name="storeID">Id du magasin.</param>
        private void InitializeCmbStore(int storeID)
        {
            var message = string.Empty;

            List<Store> list;
            Store store;



            // If the list can't be fetched, the message is dropped and the combo is left without a
            // data source.
            if (Globals.EntityManagerInterface.StoreGetList(out list, out message))
            {
                CmbStoreName.DataSource = list;
            }

            // Looks the store up by ID to preselect it. Any exception from the selection is
            // swallowed, so construction goes on.
            if (Globals.EntityManagerInterface.StoreGet(storeID, out store, out message))
            {
                try
                {
                    CmbStoreName.SelectedItem = store.StoreName;
                    CmbStoreName.SelectedIndex = CmbStoreName.Items.IndexOf(store.StoreName);
                    CmbStoreName.Text = store.StoreName;
                }
                catch
                {
                    /* void */
                }
            };
        }

        private void InitializeCmbStore(CtlStoreList.ModelStore store)
        {
            var message = string.Empty;


            List<Store> list;


            if (Globals.EntityManagerInterface.StoreGetList(out list, out message))
            {
                // Disabling the combo fixes the locker to the store that was passed in.
                CmbStoreName.Enabled = false;
                CmbStoreName.DataSource = list;
                CmbStoreName.SelectedItem = store.StoreName;
                CmbStoreName.SelectedIndex = CmbStoreName.Items.IndexOf(store.StoreName);
                CmbStoreName.Text = store.StoreName;
            }
        }

        /// <summary>
        /// Ajoute l'obj en paramêtre.
        /// </summary>
        private void ObjectAdd()
        {
            var message = string.Empty;

            var locker = new Locker
            {
                LockerName = TxtLockerName.Text,
                Store = (Store)CmbStoreName.SelectedItem
            };


            try
            {
                // An empty box counts as 0. Int32.Parse throws on text over Int32.MaxValue, for
                // example "3000000000", and the empty catch below swallows it, so LockerSave is
                // not reached.
                locker.Layer = !String.IsNullOrEmpty(TxtLayer.Text) ? Int32.Parse(TxtLayer.Text) : 0;
                locker.Width = !String.IsNullOrEmpty(TxtWidth.Text) ? Int32.Parse(TxtWidth.Text) : 0;
                locker.Deep = !String.IsNullOrEmpty(TxtDeep.Text) ? Int32.Parse(TxtDeep.Text) : 0;

                // The two checks are separate, so when both width and depth are 0 the user sees
                // two messages. DialogResult None stops the OK button from closing the dialog.
                if (locker.Width == 0)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty",
                                                              Globals.Lang.GetMsg("FormLockerDetailWidth")),
                                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    DialogResult = DialogResult.None;
                }
                if (locker.Deep == 0)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty",
                                                              Globals.Lang.GetMsg("FormLockerDetailDeep")),
                                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    DialogResult = DialogResult.None;
                }

                // Layer may stay 0; only width and depth are required to be nonzero before saving.
                if (locker.Deep != 0 && locker.Width != 0)
                {
                    if (!Globals.EntityManagerInterface.LockerSave(locker, out message))
                    {
                        MessageBox.Show(this, message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }

            catch
            {

            }
        }

        /// <summary>
        /// Modifie l'obj en paramêtre.
        /// </summary>
        private void ObjectModify()
        {
            var message = string.Empty;



            int layer;
            // TryParse leaves 0 for empty, non-numeric or overflowing text ("", "3000000000"), so
            // such input lands in the zero checks below instead of throwing.
            Int32.TryParse(TxtLayer.Text, out layer);
            int width;
            Int32.TryParse(TxtWidth.Text, out width);
            int deep;
            Int32.TryParse(TxtDeep.Text, out deep);

            if (deep != 0 && width != 0)
            {
                // ActLocker is changed in place, and only when the values pass the check, before
                // LockerModify receives it.
                ActLocker.LockerName = TxtLockerName.Text;
                // The name and ID of the locker's existing Store object are overwritten from the
                // combo; the Store object itself is not replaced.
                ActLocker.Store.StoreName = CmbStoreName.Text;
                ActLocker.Store.StoreID = ((Store)CmbStoreName.SelectedItem).StoreID;
                ActLocker.Layer = layer;
                ActLocker.Width = width;
                ActLocker.Deep = deep;

                if (!Globals.EntityManagerInterface.LockerModify(ActLocker, out message))
                {
                    MessageBox.Show(this, message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

            }
            else
            {
                // Set before the messages are shown, so the rejected dialog stays open for
                // correction.
                DialogResult = DialogResult.None;

                if (width == 0)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty",
                                                              Globals.Lang.GetMsg("FormLockerDetailWidth")),
                                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);

                }
                if (deep == 0)
                {
                    MessageBox.Show(this, Globals.Lang.GetMsg("FormDetailErrorFieldEmpty",
                                                              Globals.Lang.GetMsg("FormLockerDetailDeep")),
                                    Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }



        }
        /// <summary>
        /// Handles the Click event of the BtnOk control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // A set ActLocker means edit mode, as decided by the caller; otherwise a new locker is
            // built from the inputs.
            if (ActLocker != null)
            {
                ObjectModify();
            }
            else
            {
                ObjectAdd();
            }
        }
        /// <summary>
        /// Handles the TextChanged event of the TxtName control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
        private void TxtName_TextChanged(object sender, EventArgs e)
        {
            // OK is enabled only while a name is present. This event also fires when Load fills
            // the name box, so an edited locker starts with OK enabled.
            BtnOk.Enabled = !String.IsNullOrEmpty(TxtLockerName.Text);
        }

        /// <summary>
        /// Handles the KeyPress event of the TxtNumeric control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="KeyPressEventArgs" /> instance containing the event data.</param>
        private void TxtNumeric_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Setting Handled drops the keystroke. Only digits and backspace reach the box, so
            // signs and separators can't be typed.
            e.Handled = !Char.IsDigit(e.KeyChar) && !e.KeyChar.Equals('\b');
        }

        /// <summary>
        /// Translates this instance.
        /// </summary>
        private void Translate()
        {
            // Every caption comes from Globals.Lang keys, replacing the designer's placeholder
            // texts.
            Text = Globals.Lang.GetMsg("FormLockerDetailTitle");
            LblLockerName.Text = Globals.Lang.GetMsg("FormLockerDetailLockerName");
            LblStoreName.Text = Globals.Lang.GetMsg("FormLockerDetailStoreName");
            LblLayer.Text = Globals.Lang.GetMsg("FormLockerDetailLayer");
            LblDeep.Text = Globals.Lang.GetMsg("FormLockerDetailDeep");
            LblWidth.Text = Globals.Lang.GetMsg("FormLockerDetailWidth");

            BtnOk.Text = Globals.Lang.GetMsg("BtnOk");
            BtnCancel.Text = Globals.Lang.GetMsg("BtnCancel");
        }
    }
}
