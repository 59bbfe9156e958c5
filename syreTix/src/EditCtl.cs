using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace syreTix
{
	public partial class EditCtl : UserControl
	{

		private Color fColorChange = Color.Yellow;
        private string fResetCaption = "Reset";
        private string fMaxCaption = "Maximum";
        private string fMinCaption = "Minimum";
        private string fCharactersCaption = "characters";
        private string fForbiddenCharactersCaption = "Forbidden characters";
        private string fTrueCaption = "true";
        private string fFalseCaption = "false";

		private const int GAP_CONTROLS = 4;
        internal bool doAlignLeft = true;

        internal int MaxCaptionWidth;

        public EditCtl()
		{
			InitializeComponent();
			btnResetAll.BackColor = fColorChange;
			// Side margins are narrowed from the designer's 16 pixels to GAP_CONTROLS.
			panelLeft.Width = GAP_CONTROLS;
			panelRight.Width = GAP_CONTROLS;
		}

		public override Color BackColor
		{
			get
			{
				return base.BackColor;
			}

			set
			{
				base.BackColor = value;
				// Recolours only the rows already shown; rows placed later take BackColor in
				// ShowItems.
				foreach (Control ctl in this.panelFill.Controls)
				{
					ctl.BackColor = value;
				}
			}
		}
		#region Gestion des items

		/// <summary>
		/// Keyed by Tag. Every add method fills Items and ItemsCtl under the same key, and both
		/// come back empty on next access after Clear nulls them.
		/// </summary>
		private Dictionary<string, EditItem> fItems;
		public Dictionary<string, EditItem> Items
		{
			get
			{
				if (fItems == null)
				{
					fItems = new Dictionary<string, EditItem>();
				}
				return fItems;
			}
		}
		private Dictionary<string, EditItemCtl> fItemsCtl;
		private Dictionary<string, EditItemCtl> ItemsCtl
		{
			get
			{
				if (fItemsCtl == null)
				{
					fItemsCtl = new Dictionary<string, EditItemCtl>();
				}
				return fItemsCtl;
			}
		}
		#endregion

		public string Title
		{
			get { return lblTitleEditCtl.Text; }
		}
		#region init textes et couleurs
		/// <summary>
		/// Initialiser les textes et la couleur des marques de changement de valeurs
		/// </summary>
		public void InitCaptionsAndColor(
			string Title,
			string BtnOkCaption,
			string BtnResetAllCaption,
			string BtnCancelCaption,
			string ResetCaption,
			string MaxCaption,
			string MinCaption,
			string CharactersCaption,
			string ForbiddenCharactersCaption,
			string TrueCaption,
			string FalseCaption,
			Color ColorChange)
		{
			lblTitleEditCtl.Text = Title;
			btnOK.Text = BtnOkCaption;
			btnResetAll.Text = BtnResetAllCaption;
			btnCancel.Text = BtnCancelCaption;
			// Null or empty captions keep the current text, so the English defaults survive;
			// title, button texts and colour are always replaced.
			if ((ResetCaption != null) && (ResetCaption != "")) fResetCaption = ResetCaption;
			if ((MaxCaption != null) && (MaxCaption != "")) fMaxCaption = MaxCaption;
			if ((MinCaption != null) && (MinCaption != "")) fMinCaption = MinCaption;
			if ((CharactersCaption != null) && (CharactersCaption != "")) fCharactersCaption = CharactersCaption;
			if ((ForbiddenCharactersCaption != null) && (ForbiddenCharactersCaption != "")) fForbiddenCharactersCaption = ForbiddenCharactersCaption;
			if ((TrueCaption != null) && (TrueCaption != "")) fTrueCaption = TrueCaption;
			if ((FalseCaption != null) && (FalseCaption != "")) fFalseCaption = FalseCaption;
			fColorChange = ColorChange;
			btnResetAll.BackColor = fColorChange;
		}
		#endregion init textes et couleurs

		#region Manipulation des Items
		/// <summary>
		/// Reinitialiser la liste des items et la liste des contrôles
		/// </summary>
		public void Clear()
		{
			// Maj dans en principe le panelFill
			removePanelFillControls();
			// Nulling the fields makes the next Items or ItemsCtl access create new empty
			// dictionaries.
			fItems = null;
			fItemsCtl = null;
		}
		private void removePanelFillControls() {
			panelFill.SuspendLayout();
			while (panelFill.Controls.Count > 0)
			{
				// Removes from the end without disposing, so the row controls stay referenced by
				// ItemsCtl and can be placed again.
				panelFill.Controls.Remove(panelFill.Controls[panelFill.Controls.Count - 1]);
			}
			panelFill.ResumeLayout(true);
		}
		/// <summary>
		/// Ajouter un item editable en tant que chaine
		/// </summary>
		/// <param name="Tag">code de la chaine</param>
		/// <param name="Caption">intitulé unique de la chaine</param> 
		/// <param name="ToolTipHelp">aide</param> 
		/// <param name="Value">valeur de la chaine</param>
		/// <param name="MaxTextLen">-1 si pas de limite</param>
		/// <param name="ForbiddenCharacters">ensemble de caractères non permis (String.empty si pas d'erreur a priori)</param>
		public void addStringItem(string Tag, string Caption,  string ToolTipHelp,  string Value, int MaxTextLen, string ForbiddenCharacters)
		{
			EditItem itm = null;
			itm = new syreTix.EditItem(Tag, Caption, ToolTipHelp, Value, MaxTextLen, ForbiddenCharacters);
			try
			{
				// A duplicate Tag makes Dictionary.Add throw; the error is shown in a message box
				// and the item is not added.
				Items.Add(itm.Tag, itm);
				ItemsCtl.Add(itm.Tag, new EditItemCtl() );
			}
			catch (Exception ex)
			{
				MessageBox.Show("EditCtl.addStringEdit Error: item '" + Tag + "' not added, " + ex.Message);
				itm = null;
			}
		}
		/// <summary>
		/// Ajouter un item editable en tant que choix dans une liste
		/// </summary>
		/// <param name="Tag">code du choix</param>
		/// <param name="Caption">intitulé unique du choix</param> 
		/// <param name="ToolTipHelpChoices">aides associées aux valeurs de choix dans l'ordre des choix</param> 
		/// <param name="ValueChoices">intitulés des choix dans l'ordre</param> 
		/// <param name="Value">index de la valeur de la liste (-1 si non défini)</param>
		public void addChoiceItem(string Tag, string Caption, string[] ToolTipHelpChoices, string[] ValueChoices, string Value)
		{
			EditItem itm = null;
			itm = new syreTix.EditItem(Tag, Caption, ToolTipHelpChoices, ValueChoices, Value);
			try
			{
				Items.Add(itm.Tag, itm);ItemsCtl.Add(itm.Tag, new EditItemCtl() );
			}
			catch (Exception ex)
			{
				MessageBox.Show("EditCtl.addChoiceItem Error: item '" + Tag + "' not added, " + ex.Message);
				itm = null;
			}
		}
		/// <summary>
		/// Ajouter un item editable en tant qu'Int64
		/// </summary>
		/// <param name="Tag">code du nombre</param>
		/// <param name="Caption">intitulé unique du nombre</param> 
		/// <param name="ToolTipHelp">aide</param> 
		/// <param name="Value">valeur du nombre</param>
		/// <param name="Min">valeur minimale</param>
		/// <param name="Max">valeur maximale</param>
		public void addInt64Item(string Tag, string Caption, string ToolTipHelp, Int64 Value, Int64 Min, Int64 Max)
		{
			EditItem itm = null;
			itm = new syreTix.EditItem(Tag, Caption, ToolTipHelp, Value, Min, Max);
			try
			{
				Items.Add(itm.Tag, itm);ItemsCtl.Add(itm.Tag, new EditItemCtl() );
			}
			catch (Exception ex)
			{
				MessageBox.Show("EditCtl.addInt64Item Error: item '" + Tag + "' not added, " + ex.Message);
				itm = null;
			}
		}
		/// <summary>
		/// Ajouter un item editable en tant que double
		/// </summary>
		/// <param name="Tag">Code du nombre</param>
		/// <param name="Caption">intitulé unique du nombre</param> 
		/// <param name="Value">valeur du nombre</param>
		/// <param name="Min">valeur minimale</param>
		/// <param name="Max">valeur maximale</param>
		/// <param name="ToolTipHelp">aide</param> 
		public void addDoubleItem(string Tag, string Caption, string ToolTipHelp, double Value, double Min, double Max)
		{
			EditItem itm = null;
			itm = new syreTix.EditItem(Tag, Caption, ToolTipHelp, Value, Min, Max);
			try
			{
				Items.Add(itm.Tag, itm);ItemsCtl.Add(itm.Tag, new EditItemCtl() );
			}
			catch (Exception ex)
			{
				MessageBox.Show("EditCtl.addDoubleItem Error: item '" + Tag + "' not added, " + ex.Message);
				itm = null;
			}
		}
		/// <summary>
		/// Ajouter un item editable en tant que booléen
		/// </summary>
		/// <param name="Tag">Code du booléen</param>
		/// <param name="Caption">intitulé unique du booléen</param> 
		/// <param name="ToolTipHelp">aide</param> 
		/// <param name="Value">valeur du booléen</param>
		public void addBoolItem(string Tag, string Caption, string ToolTipHelp, bool Value)
		{
			EditItem itm = null;
			itm = new syreTix.EditItem(Tag, Caption, ToolTipHelp, Value);
			try
			{
				Items.Add(itm.Tag, itm);
				ItemsCtl.Add(itm.Tag, new EditItemCtl() );
				}
			catch (Exception ex)
			{
				MessageBox.Show("EditCtl.addBoolItem Error: item '" + Tag + "' not added, " + ex.Message);
				itm = null;
			}
		}
		/// <summary>
		/// Modifier l'état visible/invisible d'un contrôle d'un item 
		/// et faire dispraitre l'espace dans panelFill le cas échéant
		/// </summary>
		/// <param name="Tag">Tag de l'item à modifier</param>
		/// <param name="VisibleValue">true si visible</param>
		public void VisibleaItemCtlSet(string Tag, bool VisibleValue)
		{
			try
			{
				// An unknown Tag is silently ignored. ResumeLayout(true) lays the docked rows out
				// again so a hidden row leaves no gap.
				ItemsCtl[Tag].Visible = VisibleValue;
				panelFill.ResumeLayout(true);
			}
			catch {	}
		}
		/// <summary>
		/// Lire l'état visible/invisible d'un contrôle d'un item
		/// </summary>
		/// <param name="Tag">Tag de l'item à lire</param>
		/// <returns>une boolean</returns>
		public bool VisibleaItemCtlGet(string Tag)
		{
			try
			{
				// An unknown Tag reads as not visible.
				return ItemsCtl[Tag].Visible;
			}
			catch { }
			return false;
		}
		/// <summary>
		/// Modifier l'état actif/inactif d'un contrôle d'un item 
		/// </summary>
		/// <param name="Tag">Tag de l'item à modifier</param>
		/// <param name="EnabledValue">true si actif</param>
		public void EnabledaItemCtlSet(string Tag, bool EnabledValue)
		{
			try
			{
				ItemsCtl[Tag].Enabled = EnabledValue;
				panelFill.ResumeLayout(true);
			}
			catch { }
		}
		/// <summary>
		/// Lire l'état actif/inactif d'un contrôle d'un item
		/// </summary>
		/// <param name="Tag">Tag de l'item à lire</param>
		/// <returns>une boolean</returns>
		public bool EnabledaItemCtlGet(string Tag)
		{
			try
			{
				// An unknown Tag reads as not enabled.
				return ItemsCtl[Tag].Enabled;
			}
			catch { }
			return false;
		}
		/// <summary>
		/// Modifier le char du password pour les chaines d'un item 
		/// </summary>
		/// <param name="Tag">Tag de l'item à modifier</param>
		/// <param name="PasswordCharValue">char password</param>
		public void PasswordCharaItemCtlSet(string Tag, Char PasswordCharValue)
		{
			try
			{
				ItemsCtl[Tag].PasswordChar = PasswordCharValue;
			}
			catch { }
		}
		/// <summary>
		/// Lire le char du password pour les chaines d'un item
		/// </summary>
		/// <param name="Tag">Tag de l'item à lire</param>
		/// <returns>une char</returns>
		public char PasswordCharaItemCtlGet(string Tag)
		{
			try
			{
				// An unknown Tag reads as '\0'.
				return ItemsCtl[Tag].PasswordChar;
			}
			catch { }
			return '\0';
		}
		/// <summary>
		/// Afficher les items 
		/// </summary>
		public void ShowItems()
		{
			string ctlName = "";
			removePanelFillControls();
			MaxCaptionWidth = 0;
			// Copied to an array so the items can be walked backwards by index.
			EditItem[] items = new EditItem[Items.Count];
			int cnt = 0;
			foreach (KeyValuePair<string, EditItem> kvp in Items)
			{
				items[cnt] = kvp.Value;
				cnt++;
			}
			panelFill.SuspendLayout();
			EditItem itm = null;
			// Walked backwards because with DockStyle.Top the control added last docks topmost;
			// the first item therefore ends at the top, and TabIndex = cnt keeps tab order top to
			// bottom.
			for (cnt = (items.Length - 1); cnt >= 0; cnt--)
			{
				try
				{
					// lecture de l'item
					itm = items[cnt];
					ctlName = itm.Tag;
					EditItemCtl itmCtl = ItemsCtl[itm.Tag];
					itmCtl.ChangedValue -= new EditItemCtl.ChangedValueHandler(editItemCtl_ChangedValue);
					itmCtl.EnterPressed -= new EditItemCtl.EnterPressedHandler(itmCtl_EnterPressed);
					itmCtl.ChangedValue += new EditItemCtl.ChangedValueHandler(editItemCtl_ChangedValue);
					itmCtl.EnterPressed += new EditItemCtl.EnterPressedHandler(itmCtl_EnterPressed);
					itmCtl.BackColor = BackColor;
					itmCtl.Dock = DockStyle.Top;

					// Captions and colour are read here, so InitCaptionsAndColor must run before
					// ShowItems to take effect.
					itmCtl.InitEdition(itm, fResetCaption, fMaxCaption, fMinCaption, fCharactersCaption, fForbiddenCharactersCaption, fTrueCaption, fFalseCaption, fColorChange);
					
					itmCtl.TabIndex = cnt;
					panelFill.Controls.Add(itmCtl);
				}
				catch (Exception ex)
				{
					MessageBox.Show("EditCtl.ShowItems Error: item '" + ctlName + "' not added, " + ex.Message);
				}
			}
			panelFill.ResumeLayout(true);
			panelFill.SuspendLayout();
			// Second pass changes each row's width by one pixel after docking so every row
			// receives a resize; a failing row is reported, not fatal.
			for (cnt = (items.Length - 1); cnt >= 0; cnt--)
			{
				try
				{
					ItemsCtl[items[cnt].Tag].Width = ItemsCtl[items[cnt].Tag].Width + 1;
				}
				catch (Exception ex)
				{
					MessageBox.Show("EditCtl.ShowItems Error: item '" + ctlName + "' not added, " + ex.Message);
				}
			}
			panelFill.ResumeLayout(true);
		}
		#endregion Manipulation des Items

		#region gestion des messages des contrôles affichés
		internal void editItemCtl_ChangedValue(EditItemCtl sender)
		{
			bool res = false;
            foreach (KeyValuePair<string, EditItem> kvp in Items)
            {
				// The reset button shows while at least one item reports Changed, and hides again
				// once none does.
				if (kvp.Value.Changed)
                {
					res= true;
					break;
                }
            }
			Changed = res;
			OnEditItemChanged(sender.Item);
		}
        internal void itmCtl_EnterPressed(EditItemCtl sender)
        {
            // Enter in any row acts like OK, raising EditDone with Cancel false.
            doFinishMyJob(false);
        }
        #endregion gestion des messages des contrôles affichés

        #region évènements

		public delegate void EditDoneHandler(EditCtl sender, bool Cancel);
        public event EditDoneHandler EditDone;
		private void OnEditDone(bool Cancel)
		{
			if (EditDone != null)
			{
				EditDone(this, Cancel);
			}
		}
		public delegate void EditItemChangedHandler(EditCtl sender, EditItem Item);
		public event EditItemChangedHandler EditItemChanged;
		private void OnEditItemChanged(EditItem Item)
		{
			if (EditItemChanged != null)
			{
				EditItemChanged(this, Item);
			}
		}
		#endregion events
		/// <summary>
		/// Savoir et dire si il y a eu des changements
		/// </summary>
		private bool fChanged;
		public bool Changed {
			// Changed is kept in fChanged and shown as the reset button's visibility.
			get { return fChanged; }
			set
			{
				fChanged = value;
				btnResetAll.Visible = value;
			}


		}

		
		private void btnOK_Click(object sender, EventArgs e)
		{
			doFinishMyJob(false);
		}

		private void btnCancel_Click(object sender, EventArgs e)
		{
			doFinishMyJob(true);
		}

		private void btnResetAll_Click(object sender, EventArgs e)
		{
			reset();
		}

		public void reset()
		{
			foreach (Control ctl in panelFill.Controls)
			{
				// Only rows currently in panelFill are reset, so items added but not yet shown by
				// ShowItems keep their values; unchanged items are skipped.
				if ((ctl is EditItemCtl) && (((EditItemCtl)ctl).Item.Changed))
				{
					((EditItemCtl)ctl).Item.reset();
				}
			}
		}
		#region défonctionnalisation
		private void doFinishMyJob(bool Cancel)
		{
			// With no EditDone subscriber, OK, Cancel and Enter have no effect.
			OnEditDone(Cancel);
		}
		#endregion défonctionnalisation
	}
}
