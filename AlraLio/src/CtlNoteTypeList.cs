/*
 * Shows the T_Type note types in an ObjectListView and lets the user add, modify and delete them
 * from the toolbar, the context menu or a double-click. Each write path first checks that the
 * Template folder exists, then goes through FormNoteTypeDetail and Globals.DbManager, and finally
 * writes or deletes a text template file named after the type's KeyCode. Adding enforces the
 * MAX_CUSTOM_TYPE limit on the whole table, and only custom types can be edited or deleted. After
 * a change that reaches its end, LoadData rebuilds the list, hiding some codes in the restricted
 * edition.
 */
namespace AlraLio
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Data;
	using System.Data.Entity;
	using System.Data.Objects.DataClasses;
	using System.Drawing;
	using System.IO;
	using System.Linq;
	using System.Text;
	using System.Windows.Forms;
	using BrightIdeasSoftware;
	using brideRia;
	using syreTix;

	public class CtlNoteTypeList : UserControl
	{
		#region Field

		/// <summary>
		/// Upper bound on rows whose Code is Custom, counted across the whole T_Type table.
		/// </summary>
		private const int MAX_CUSTOM_TYPE = 9;

		/// <summary>
		/// Subfolder of Globals.DocumentsPath holding the template files; ValideTemplateDir and
		/// GetTemplateFilePath both build on it, so the checked folder and the written files agree.
		/// </summary>
		private static readonly String TEMPLATE_DIRNAME = "Template";
		/// <summary>
		/// Attached to the navigator in the Load handler; LoadData only resets it to empty, while
		/// the rows reach the list through OlvNoteType.SetObjects.
		/// </summary>
		private readonly BindingSource bindingSource;
		/// <summary>
		/// Typed view over OlvNoteType, so SelectedObject comes back as NoteTypeModel without a
		/// cast.
		/// </summary>
		private readonly TypedObjectListView<NoteTypeModel> TolvNoteType;
		/// <summary>
		/// Designer container for the navigator and context menu; Dispose releases it.
		/// </summary>
		private IContainer components;

		#endregion

		#region control

		/// <summary>
		/// Its AddNewItem and DeleteItem are set to null in InitializeComponent, so the navigator's
		/// built-in add and delete are off and the Click handlers in this class do that work.
		/// </summary>
		private BindingNavigator bNavAffMachines;
		private ToolStripButton bindingNavigatorAddNewItem;
		private ToolStripLabel bindingNavigatorCountItem;
		private ToolStripButton bindingNavigatorDeleteItem;
		private ToolStripButton bindingNavigatorModifyItem;
		private ToolStripSeparator bindingNavigatorSeparator1;
		private ToolStripButton bindingNavigatorMoveFirstItem;
		private ToolStripButton bindingNavigatorMovePreviousItem;
		private ToolStripTextBox bindingNavigatorPositionItem;
		private ToolStripSeparator bindingNavigatorSeparator2;
		private ToolStripButton bindingNavigatorMoveNextItem;
		private ToolStripButton bindingNavigatorMoveLastItem;
		private ToolStripSeparator bindingNavigatorSeparator3;
		private SplitContainer splitContainer1;
		private ObjectListView OlvNoteType;
		private OLVColumn OlvColCode;
		private ContextMenuStrip CmsNoteType;
		private ToolStripMenuItem MnuNoteTypeAdd;
		private ToolStripMenuItem MnuNoteTypeModify;
		private ToolStripMenuItem MnuNoteTypeDelete;
		private OLVColumn OlvColDescription;
		#endregion
		/// <summary>
		/// Shows KeyCode, the value that also names each type's template file.
		/// </summary>
		private OLVColumn OlvColKeyCode;

		#region Constructors

		/// <summary>
		/// InitializeComponent must run first, because the typed wrapper needs OlvNoteType to exist
		/// already.
		/// </summary>
		public CtlNoteTypeList()
		{
			this.InitializeComponent();
			this.bindingSource = new BindingSource();
			this.TolvNoteType = new TypedObjectListView<NoteTypeModel>(this.OlvNoteType);
		}
		#endregion

		#region Property

		/// <summary>
		/// Written only by OlvNoteType_SelectedIndexChanged and never read inside this control;
		/// setting it from outside does not change the list selection.
		/// </summary>
		public int SelectedNoteTypeID { get; set; }

		/// <summary>
		/// Passes straight through to the list view, so a host can set how right-clicks on the
		/// header behave.
		/// </summary>
		public ObjectListView.ColumnSelectBehaviour SelectColumnsOnRightClickBehaviour
		{
			get
			{
				return this.OlvNoteType.SelectColumnsOnRightClickBehaviour;
			}

			set
			{
				this.OlvNoteType.SelectColumnsOnRightClickBehaviour = value;
			}
		}
		#endregion

		#region Event Handling

		// Occurs when Click event is raised on the bindingNavigatorAddNewItem control.
		private void bindingNavigatorAddNewItem_Click(object sender, EventArgs eventArgs)
		{
			// Exceptions from the add flow that are not handled inside it are shown in
			// ExceptionDialog instead of leaving the event handler.
			try
			{
				this.ProcessAddNoteType();
			}
			catch (Exception e)
			{
				ExceptionDialog.Show(this, e);
			}
		}

		/// <summary>
		/// Does nothing when no row is selected; otherwise it goes into the same delete flow as the
		/// context menu.
		/// </summary>
		private void bindingNavigatorDeleteItem_Click(object sender, EventArgs eventArgs)
		{
			try
			{
				if (this.TolvNoteType.SelectedObject != null)
				{
					NoteTypeModel modelNoteType = this.TolvNoteType.SelectedObject;

					this.ProcessDeleteNoteType(modelNoteType);
				}
			}
			catch (Exception e)
			{
				ExceptionDialog.Show(this, e);
			}
		}

		/// <summary>
		/// Calls ProcessEditNoteType directly, while the menu item and the double-click go through
		/// EditObject; both routes end in the same edit flow.
		/// </summary>
		private void bindingNavigatorModify_Click(object sender, EventArgs eventArgs)
		{
			try
			{
				if (this.TolvNoteType.SelectedObject != null)
				{
					NoteTypeModel modelNoteType = this.TolvNoteType.SelectedObject;

					this.ProcessEditNoteType(modelNoteType);
				}
			}
			catch (Exception e)
			{
				ExceptionDialog.Show(this, e);
			}
		}

		private void CtlNoteTypeList_Load(object sender, EventArgs e)
		{
			// The navigator is attached here, before LoadData, which resets the same source to
			// empty.
			this.bNavAffMachines.BindingSource = this.bindingSource;
			// In the designer there is no database or Globals, so data loading and translation run
			// only at run time.
			if (!DesignMode)
			{
				this.LoadData();
				this.Translate();
			}
		}

		/// <summary>
		/// Runs each time the menu opens, so the item states follow the current selection at that
		/// moment.
		/// </summary>
		private void CmsNoteType_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			try
			{
				if (this.OlvNoteType.SelectedObject != null)
				{
					// Add stays enabled with or without a selection; modify and delete need a
					// selected row.
					this.MnuNoteTypeAdd.Enabled = true;
					this.MnuNoteTypeDelete.Enabled = true;
					this.MnuNoteTypeModify.Enabled = true;
				}
				else
				{
					this.MnuNoteTypeAdd.Enabled = true;
					this.MnuNoteTypeDelete.Enabled = false;
					this.MnuNoteTypeModify.Enabled = false;
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show(this, "Error in CmsDocumentType_Opening: " + ex.Message, Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
		}

		private void MnuNoteTypeAdd_Click(object sender, EventArgs e)
		{
			try
			{
				this.ProcessAddNoteType();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		/// <summary>
		/// The untyped selection is cast here; LoadData only puts NoteTypeModel rows in the list,
		/// and any cast failure would reach the catch below.
		/// </summary>
		private void MnuNoteTypeDelete_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.OlvNoteType.SelectedObject != null)
				{
					NoteTypeModel modelNoteType = (NoteTypeModel)this.OlvNoteType.SelectedObject;

					this.ProcessDeleteNoteType(modelNoteType);
				}
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void MnuNoteTypeModify_Click(object sender, EventArgs e)
		{
			try
			{
				this.EditObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		#endregion

		#region Processus
		/// <summary>
		/// Steps run in a fixed order: edition check, folder check, limit check, dialog, second
		/// limit check, insert, post-insert limit check that may delete the new row, then the
		/// template file. Any return before the end also skips the final LoadData.
		/// </summary>
		private void ProcessAddNoteType()
		{
			// The restricted edition cannot add types; the click is ignored without a message.
			if (Globals.PluginParams.IsRestrictedVersion)
			{
				return;
			}

			// ValideTemplateDir shows its own error message, so this only returns.
			if (!ValideTemplateDir())
			{
				return;
			}

			// The custom-type limit is checked three times. This first check runs before the
			// dialog opens, so a user at the limit never fills in a form that cannot be saved.
			if (this.CountNodeType(T_Type.NoteTypes.Custom) >= MAX_CUSTOM_TYPE)
			{
				String log = String.Format("Limit reached for custom type. Max value is {0}", MAX_CUSTOM_TYPE);
				Globals.LogSystem.WriteLog(log, true);
				String message = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached", MAX_CUSTOM_TYPE.ToString());
				String title = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached_Title");
				MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			// The new entity starts with Code set to Custom and an empty description; the dialog
			// fills in the rest.
			T_Type noteTypeEdit = new T_Type();
			noteTypeEdit.Code = T_Type.NoteTypes.Custom.ToString();
			noteTypeEdit.Description = "";

			// Load the property form with the new type
			FormNoteTypeDetail formArticleEdit = new FormNoteTypeDetail(noteTypeEdit);

			// Show the form
			DialogResult retVal = formArticleEdit.ShowDialog(this);
			// Cancelling the dialog saves nothing and does not reload the list.
			if (DialogResult.OK == retVal)
			{
				// Checked again after the dialog closes, because other sessions can add custom
				// types while the modal form is open.
				if (this.CountNodeType(T_Type.NoteTypes.Custom) >= MAX_CUSTOM_TYPE)
				{
					String log = String.Format("Limit reached for custom type. Max value is {0}", MAX_CUSTOM_TYPE);
					Globals.LogSystem.WriteLog(log, true);
					String message = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached", MAX_CUSTOM_TYPE.ToString());
					String title = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached_Title");
					MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
					return;
				}

				// The template text is taken from the form here and written to disk only after the
				// database insert succeeds.
				var template = formArticleEdit.Template;

				// Copy the new data from the property form to the real one
				var actNoteType = formArticleEdit.ActNoteType;
				// Save inserts the entity only if its EntityState is Detached; otherwise no ID is
				// returned and no template file is written.
				noteTypeEdit.CopyFrom(actNoteType);

				// Save the note type
				var newId = this.Save(noteTypeEdit);
				// A null ID means nothing was inserted; no template file is written, but the list
				// is still reloaded below.
				if (newId != null)
				{
					// After the save the count includes the new row, so the test is > rather than
					// >=. With 8 existing types, saving one gives 9 and is kept; if another
					// session also added one, the count is 10 and the row just inserted is removed
					// again.
					if (this.CountNodeType(T_Type.NoteTypes.Custom) > MAX_CUSTOM_TYPE)
					{
						try
						{
							// newId comes back as a string. If it does not parse as a number, or
							// the lookup or delete throws, the row stays, and the limit message
							// below is shown either way.
							long id;
							if (long.TryParse(newId, out id))
							{
								T_Type itemType = Globals.DbConnector.DbEntities.T_Type.Where(e => e.ID == id).FirstOrDefault();
								if (itemType != null)
								{
									Globals.DbManager.DeleteObject(itemType);
								}
							}
						}
						catch
						{ }
						String log = String.Format("Limit reached for custom type. Max value is {0}.", MAX_CUSTOM_TYPE);
						Globals.LogSystem.WriteLog(log, true);
						String message = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached", MAX_CUSTOM_TYPE.ToString());
						String title = Globals.Lang.GetMsg("CtlNoteTypeList_Info_LimitCustomTypeReached_Title");
						MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
						return;
					}

					// The template file is written only after the database row exists and passed
					// the limit check. Its name comes from the KeyCode returned by the form.
					var fpath = GetTemplateFilePath(Globals.DocumentsPath, actNoteType.KeyCode);
					try
					{
						SaveTemplate(fpath, template);
					}
					catch (Exception ex)
					{
						// A file error does not undo the database insert: the row stays and only a
						// message is shown. The inner exception's message is preferred because it
						// usually gives the file system cause.
						var errMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
						Globals.LogSystem.WriteLog(errMsg, true);
						var message = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotSaveTemplateFile", fpath, errMsg);
						var title = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotSaveTemplateFile_Title");
						MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
					}
				}

				// Reload T_type
				this.LoadData();
			}
		}

		/// <summary>
		/// Re-reads the row from the database instead of trusting the list model, then asks for
		/// confirmation, logs, deletes the row, removes the template file and reloads.
		/// </summary>
		private void ProcessDeleteNoteType(NoteTypeModel modelNoteType)
		{
			if (!ValideTemplateDir())
			{
				return;
			}

			// T_Note is included so the confirmation below can tell whether notes still use this
			// type.
			T_Type itemType = Globals.DbConnector.DbEntities.T_Type.Include("T_Note").Where(item => item.ID == modelNoteType.NoteTypeID).FirstOrDefault();

			// The row was removed after the list was loaded; the list is reloaded so it drops the
			// stale entry.
			if (itemType == null)
			{
				String message = Globals.Lang.GetMsg("CtlNoteTypeListItemNoLongerExists", modelNoteType.Description);
				String caption = Globals.Lang.GetMsg("information");
				MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
				this.LoadData();
				return;
			}

			// Only custom types can be deleted. Built-in types only get an information message.
			if (modelNoteType.IsCustom == true)
			{
				string messageBoxText;

				if (itemType.T_Note.Any())
				{
					messageBoxText = Globals.Lang.GetMsg("CtlNoteTypeListDeleteItemWithLinkToNote", modelNoteType.KeyCode);
				}
				else
				{
					messageBoxText = Globals.Lang.GetMsg("CtlNoteTypeListDeleteItem", modelNoteType.KeyCode);
				}

				string question = Globals.Lang.GetMsg("question");
				// Button2, No, is the default, so pressing Enter does not delete.
				DialogResult result =
MessageBox.Show(
	this,
	messageBoxText,
	question,
	MessageBoxButtons.YesNo,
	MessageBoxIcon.Question,
	MessageBoxDefaultButton.Button2);

				if (DialogResult.Yes.Equals(result))
				{
					// When there is no logged-in user or name, the log uses a fixed placeholder
					// instead.
					String userLogin;
					UserLogin user = Globals.UserLogin;
					if (user == null)
					{
						userLogin = "<Inconnu>";
					}
					else
					{
						userLogin = user.LoggedUserName == null ? "<Inconnu>" : user.LoggedUserName;
					}

					// Example: Code "Custom", KeyCode "ABC" and Description "Memo" give
					// "Custom:ABC:Memo" in the log line.
					String[] args = { modelNoteType.Code, modelNoteType.KeyCode, modelNoteType.Description };
					String strType = String.Join(":", args);
					// The log line is written before the delete is attempted, so it is recorded
					// even when the delete later fails.
					String log = String.Format("Le type de note [{0}]'{1}' va être effacé par l'utilisateur {2}.", modelNoteType.NoteTypeID, strType, userLogin);
					Globals.LogSystem.WriteLog(log, true);

					// Delete the note type and its template
					var templatePath=GetTemplateFilePath(Globals.DocumentsPath, itemType.KeyCode);
					// The template file is removed only when the database delete succeeds; a
					// failed delete leaves both in place.
					if (Globals.DbManager.DeleteObject(itemType))
					{
						try
						{
							// DeleteTemplate does nothing when the file is absent, so a missing
							// template is not an error.
							DeleteTemplate(templatePath);
						}
						catch (Exception ex)
						{
							var errMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
							Globals.LogSystem.WriteLog(errMsg, true);
							messageBoxText = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotDeleteTemplateFile", templatePath, errMsg);
							question = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotDeleteTemplateFile_Title");
							MessageBox.Show(this, messageBoxText, question, MessageBoxButtons.OK, MessageBoxIcon.Error);
						}
						// Reached only after a successful delete; when DeleteObject returns false
						// the list is not reloaded.
						this.LoadData();
					}
				}
			}
			else
			{
				String caption = Globals.Lang.GetMsg("information");
				String message = Globals.Lang.GetMsg("CtlNoteTypeListCannotDeleteThisItem", modelNoteType.KeyCode);
				MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		/// <summary>
		/// Re-reads the row, refuses types that are not custom, loads the existing template, shows
		/// the form in edit mode, then saves the entity and rewrites the template file.
		/// </summary>
		private void ProcessEditNoteType(NoteTypeModel modelNoteType)
		{
			if (!ValideTemplateDir())
			{
				return;
			}

			// The entity comes from the context, so it is tracked. Save acts only when it is
			// Detached or Modified; if CopyFrom leaves it Unchanged, Save returns null.
			T_Type noteTypeEdit = Globals.DbConnector.DbEntities.T_Type.Where(item => item.ID == modelNoteType.NoteTypeID).FirstOrDefault();

			if (noteTypeEdit == null)
			{
				String message = Globals.Lang.GetMsg("CtlNoteTypeListItemNoLongerExists", modelNoteType.KeyCode);
				String caption = Globals.Lang.GetMsg("information");
				MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
				this.LoadData();
				return;
			}

			if (modelNoteType.IsCustom == true)
			{
				// The path built from the KeyCode before editing is used only to read the current
				// template.
				var fpath = GetTemplateFilePath(Globals.DocumentsPath, noteTypeEdit.KeyCode);
				// The template file must already exist. File.ReadAllText throws when it is
				// missing, and the caller's handler reports the exception.
				var template = ReadTemplate(fpath);
				// Load the property form with the new T_Type 
				FormNoteTypeDetail formArticleEdit = new FormNoteTypeDetail(noteTypeEdit);
				// Tells the form it is editing an existing type; the template text is handed over
				// before ShowDialog.
				formArticleEdit.EditMode = true;
				formArticleEdit.Template = template;
				// Show the form
				DialogResult retVal = formArticleEdit.ShowDialog(this);
				if (DialogResult.OK == retVal)
				{
					template = formArticleEdit.Template;
					// Copy the new data from the property form to the real one
					T_Type actualT_Type = formArticleEdit.ActNoteType;
					noteTypeEdit.CopyFrom(actualT_Type);

					// The path is rebuilt after CopyFrom, so the template is written under the
					// KeyCode the user may have just changed.
					fpath = GetTemplateFilePath(Globals.DocumentsPath, noteTypeEdit.KeyCode);
					// Save the note type
					this.Save(noteTypeEdit);
					
					try
					{
						SaveTemplate(fpath, template);
					}
					catch (Exception ex)
					{
						var errMsg = ex.InnerException == null ? ex.Message : ex.InnerException.Message;
						Globals.LogSystem.WriteLog(errMsg, true);
						var message = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotSaveTemplateFile", fpath, errMsg);
						var title = Globals.Lang.GetMsg("CtlNoteTypeList_Error_CannotSaveTemplateFile_Title");
						MessageBox.Show(this, message, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
					}
					// Reload T_type
					this.LoadData();
				}
			}
			else
			{
				String caption = Globals.Lang.GetMsg("information");
				String message = Globals.Lang.GetMsg("CtlNoteTypeListCannotModifyThisItem", modelNoteType.KeyCode);
				MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
			}
		}

		/// <summary>
		/// Precondition for add, edit and delete: the documents path must be set and its Template
		/// subfolder must exist. The folder is never created here.
		/// </summary>
		private bool ValideTemplateDir()
		{
			var path = Globals.DocumentsPath;
			if (string.IsNullOrWhiteSpace(path))
			{
				string mTitre = Globals.Lang.GetMsg("CtlNoteTypeList_Error_Title");
				string mMessage = Globals.Lang.GetMsg("CtlNoteTypeList_Error_DocumentPathNotDefined");
				MessageBox.Show(this, mMessage, mTitre, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			var fullPath = Path.Combine(path, TEMPLATE_DIRNAME);
			// The error message includes the full folder path that was checked.
			if( !Directory.Exists(fullPath) )
			{
				string mTitre = Globals.Lang.GetMsg("CtlNoteTypeList_Error_Title");
				string mMessage = Globals.Lang.GetMsg("CtlNoteTypeList_Error_DocumentPathNotExists", fullPath);
				MessageBox.Show(this, mMessage, mTitre, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			return true;
		}
		#endregion

		/// <summary>
		/// Opens the edit flow for the selected row; with no selection EditObject does nothing.
		/// </summary>
		private void OlvNoteType_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			try
			{
				this.EditObject();
			}
			catch (Exception ex)
			{
				ExceptionDialog.Show(this, ex);
			}
		}

		private void OlvNoteType_SelectedIndexChanged(object sender, EventArgs eventArgs)
		{
			if (this.TolvNoteType.SelectedObject != null)
			{
				this.SelectedNoteTypeID = this.TolvNoteType.SelectedObject.NoteTypeID;
			}
			else
			{
				// 0 means no row is selected.
				this.SelectedNoteTypeID = 0;
			}
		}

		/// <summary>
		/// Tests the untyped selection and then reads the typed one; both refer to the same object.
		/// </summary>
		private void EditObject()
		{
			if (this.OlvNoteType.SelectedObject != null)
			{
				NoteTypeModel modelNoteType = this.TolvNoteType.SelectedObject;

				this.ProcessEditNoteType(modelNoteType);
			}
		}

		/// <summary>
		/// Rebuilds the list from the whole T_Type table. It is called on load and after changes
		/// that reach their end.
		/// </summary>
		public void LoadData()
		{
			bindingSource.DataSource = null;
			bindingSource.Clear();

			Func<NoteTypeModel, Boolean> filter;

			if (Globals.PluginParams.IsRestrictedVersion)
			{
				// Despite the variable name, codes in this list are hidden, because the filter
				// keeps items whose Code is not listed. Custom is always hidden in the restricted
				// edition; LogBook and Standard are hidden when their bit in the mask is clear.
				List<String> allowedType = new List<String>(new String[] { T_Type.NoteTypes.Custom.ToString() });
				// Example: mask 0 hides Custom, Logbook and Standard. A mask with bit 2 set and
				// Logbook's bit clear shows Standard and hides Custom and Logbook.
				int mask = Globals.PluginParams.RestrictedVersionMask;
				if ((mask & (int)T_Type.NoteTypes.Logbook) == 0)
				{
					allowedType.Add(T_Type.NoteTypes.Logbook.ToString());
				}
				if ((mask & 2) == 0)
				{
					allowedType.Add(T_Type.NoteTypes.Standard.ToString());
				}

				filter = (NoteTypeModel i) =>
				{
					// The comparison ignores case, so a Code stored as "custom" is hidden as well.
					return ((!allowedType.Contains(i.Code, StringComparer.OrdinalIgnoreCase)) 
					? true
					: false);
				};
			}
			else
			{
				// In the full edition every row is shown.
				filter = (NoteTypeModel i) =>
				{
					return true;
				};
			}

			try
			{
				// filter is a Func and not an Expression, so Where binds to Enumerable.Where:
				// every T_Type row is read and the filter runs in memory. Item keeps the entity so
				// IsCustom can read NoteType later.
				var lstNoteType =
					Globals.DbConnector.DbEntities.T_Type.Select(item => new NoteTypeModel
					{
						NoteTypeID = item.ID,
						Code = item.Code,
						KeyCode = item.KeyCode,
						Description = item.Description,
						Item = item,
					})
					.Where(filter)
					.ToList();

				this.OlvNoteType.SetObjects(lstNoteType);
				this.OlvNoteType.Sort(this.OlvNoteType.GetColumn("Name"), SortOrder.Ascending);
			}
			catch (Exception e)
			{
				// On failure SetObjects is not reached, so the list view keeps the rows it showed
				// before.
				MessageBox.Show(e.InnerException != null ? e.InnerException.Message : e.Message);
			}
		}

		/// <summary>
		/// Replaces the designer texts at load. The menu item and the toolbar button for the same
		/// action share one message key, so their labels always match.
		/// </summary>
		public void Translate()
		{
			this.OlvColCode.Text = Globals.Lang.GetMsg("CtlNoteTypeListOlvColCode");
			this.OlvColKeyCode.Text = Globals.Lang.GetMsg("CtlNoteTypeListOlvColKeyCode");
			this.OlvColDescription.Text = Globals.Lang.GetMsg("CtlNoteTypeListOlvColDescription");

			this.MnuNoteTypeAdd.Text = Globals.Lang.GetMsg("CtlNoteTypeListAdd");
			this.bindingNavigatorAddNewItem.Text = Globals.Lang.GetMsg("CtlNoteTypeListAdd");

			this.MnuNoteTypeModify.Text = Globals.Lang.GetMsg("CtlNoteTypeListModify");
			this.bindingNavigatorModifyItem.Text = Globals.Lang.GetMsg("CtlNoteTypeListModify");

			this.MnuNoteTypeDelete.Text = Globals.Lang.GetMsg("CtlNoteTypeListDelete");
			this.bindingNavigatorDeleteItem.Text = Globals.Lang.GetMsg("CtlNoteTypeListDelete");
		}

		/// <summary>
		/// Returns the new ID after an add, an empty string after a successful modify, and null on
		/// failure or when the entity is neither Detached nor Modified. Callers test for null, not
		/// for empty.
		/// </summary>
		private string Save(T_Type itemType)
		{
			string ret = null;
			if (itemType != null)
				if (itemType != null)
				{
					// A new entity is added, and the ID produced by AddObject is returned through
					// the out parameter.
					if (itemType.EntityState == EntityState.Detached)
					{
						string id = string.Empty;
						if (Globals.DbManager.AddObject(itemType, out id))
						{
							ret = id;
						}
					}
					else if (itemType.EntityState == EntityState.Modified)
					{
						if (Globals.DbManager.ModifyObject(itemType))
						{
							ret = string.Empty;
						}
					}
				}
			return ret;
		}

		public void SaveTemplate(string filePath,string content)
		{
			// Encoding.Default is the system ANSI code page. ReadTemplate uses the same encoding,
			// so text written here reads back unchanged on the same machine.
			File.WriteAllText(filePath, content, Encoding.Default);		
		}

		/// <summary>
		/// File.ReadAllText throws when the file is missing; there is no fallback to an empty
		/// template.
		/// </summary>
		public string ReadTemplate(string filePath)
		{
			return File.ReadAllText(filePath, Encoding.Default);
		}

		/// <summary>
		/// Checks for the file first, so deleting a template that was never written does nothing.
		/// </summary>
		public void DeleteTemplate(string filePath)
		{
			if (File.Exists(filePath))
			{
				File.Delete(filePath);
			}
		}

		/// <summary>
		/// Example: path "C:\Docs" and templateName "ABC" give
		/// "C:\Docs\Template\EvdeRexNoteABC.txt". The file name depends only on KeyCode, so two
		/// types with the same KeyCode share one file.
		/// </summary>
		public static string GetTemplateFilePath(string path, string templateName)
		{
			// A null templateName joins as empty text, which gives EvdeRexNote.txt. A null path
			// makes Path.Combine throw.
			return Path.Combine(path, TEMPLATE_DIRNAME, "EvdeRexNote"+templateName + ".txt");
		}
		#region Count method

		/// <summary>
		/// Counts over the whole table, whatever the restricted-edition filter in LoadData hides,
		/// so hidden custom rows still count toward the limit.
		/// </summary>
		private int CountNodeType(T_Type.NoteTypes noteType)
		{
			// The enum name is turned into a local string first, because LINQ to Entities cannot
			// translate ToString inside the query.
			String noteTypeStr = noteType.ToString();
			return Globals.DbConnector.DbEntities.T_Type.Count(i => i.Code == noteTypeStr);
		}

		#endregion

		#region Auto generated code

		/// <summary>
		/// Releases the designer components when the control is disposed, then defers to the base
		/// class.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds the layout: a split container with a fixed 25-pixel top panel for the navigator
		/// and the list filling the rest. It also attaches the context menu and wires every event
		/// handler used above.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CtlNoteTypeList));
			this.splitContainer1 = new System.Windows.Forms.SplitContainer();
			this.bNavAffMachines = new System.Windows.Forms.BindingNavigator(this.components);
			this.bindingNavigatorCountItem = new System.Windows.Forms.ToolStripLabel();
			this.bindingNavigatorAddNewItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorModifyItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorDeleteItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.bindingNavigatorMoveFirstItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorMovePreviousItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorPositionItem = new System.Windows.Forms.ToolStripTextBox();
			this.bindingNavigatorSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.bindingNavigatorMoveNextItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorMoveLastItem = new System.Windows.Forms.ToolStripButton();
			this.bindingNavigatorSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.OlvNoteType = new BrightIdeasSoftware.ObjectListView();
			this.OlvColCode = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
			this.OlvColKeyCode = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
			this.OlvColDescription = ((BrightIdeasSoftware.OLVColumn)(new BrightIdeasSoftware.OLVColumn()));
			this.CmsNoteType = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.MnuNoteTypeAdd = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuNoteTypeModify = new System.Windows.Forms.ToolStripMenuItem();
			this.MnuNoteTypeDelete = new System.Windows.Forms.ToolStripMenuItem();
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
			this.splitContainer1.Panel1.SuspendLayout();
			this.splitContainer1.Panel2.SuspendLayout();
			this.splitContainer1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.bNavAffMachines)).BeginInit();
			this.bNavAffMachines.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.OlvNoteType)).BeginInit();
			this.CmsNoteType.SuspendLayout();
			this.SuspendLayout();
			// 
			// splitContainer1
			// 
			this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.splitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
			this.splitContainer1.IsSplitterFixed = true;
			this.splitContainer1.Location = new System.Drawing.Point(0, 0);
			this.splitContainer1.Name = "splitContainer1";
			this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
			// 
			// splitContainer1.Panel1
			// 
			this.splitContainer1.Panel1.Controls.Add(this.bNavAffMachines);
			// 
			// splitContainer1.Panel2
			// 
			this.splitContainer1.Panel2.Controls.Add(this.OlvNoteType);
			this.splitContainer1.Size = new System.Drawing.Size(860, 500);
			this.splitContainer1.SplitterDistance = 25;
			this.splitContainer1.TabIndex = 3;
			// 
			// bNavAffMachines
			// 
			this.bNavAffMachines.AddNewItem = null;
			this.bNavAffMachines.CountItem = this.bindingNavigatorCountItem;
			this.bNavAffMachines.DeleteItem = null;
			this.bNavAffMachines.Dock = System.Windows.Forms.DockStyle.Fill;
			this.bNavAffMachines.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
			this.bNavAffMachines.ImeMode = System.Windows.Forms.ImeMode.NoControl;
			this.bNavAffMachines.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.bindingNavigatorAddNewItem,
            this.bindingNavigatorModifyItem,
            this.bindingNavigatorDeleteItem,
            this.bindingNavigatorSeparator1,
            this.bindingNavigatorMoveFirstItem,
            this.bindingNavigatorMovePreviousItem,
            this.bindingNavigatorPositionItem,
            this.bindingNavigatorCountItem,
            this.bindingNavigatorSeparator2,
            this.bindingNavigatorMoveNextItem,
            this.bindingNavigatorMoveLastItem,
            this.bindingNavigatorSeparator3});
			this.bNavAffMachines.Location = new System.Drawing.Point(0, 0);
			this.bNavAffMachines.MoveFirstItem = this.bindingNavigatorMoveFirstItem;
			this.bNavAffMachines.MoveLastItem = this.bindingNavigatorMoveLastItem;
			this.bNavAffMachines.MoveNextItem = this.bindingNavigatorMoveNextItem;
			this.bNavAffMachines.MovePreviousItem = this.bindingNavigatorMovePreviousItem;
			this.bNavAffMachines.Name = "bNavAffMachines";
			this.bNavAffMachines.PositionItem = this.bindingNavigatorPositionItem;
			this.bNavAffMachines.Size = new System.Drawing.Size(860, 25);
			this.bNavAffMachines.TabIndex = 1;
			this.bNavAffMachines.Text = "Navigateur";
			// 
			// bindingNavigatorCountItem
			// 
			this.bindingNavigatorCountItem.Name = "bindingNavigatorCountItem";
			this.bindingNavigatorCountItem.Size = new System.Drawing.Size(37, 22);
			this.bindingNavigatorCountItem.Text = "de {0}";
			this.bindingNavigatorCountItem.ToolTipText = "Nombre total d\'éléments";
			// 
			// bindingNavigatorAddNewItem
			// 
			this.bindingNavigatorAddNewItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorAddNewItem.Image")));
			this.bindingNavigatorAddNewItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.bindingNavigatorAddNewItem.Name = "bindingNavigatorAddNewItem";
			this.bindingNavigatorAddNewItem.Size = new System.Drawing.Size(66, 22);
			this.bindingNavigatorAddNewItem.Text = "Ajouter";
			this.bindingNavigatorAddNewItem.Click += new System.EventHandler(this.bindingNavigatorAddNewItem_Click);
			// 
			// bindingNavigatorModifyItem
			// 
			this.bindingNavigatorModifyItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorModifyItem.Image")));
			this.bindingNavigatorModifyItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.bindingNavigatorModifyItem.Name = "bindingNavigatorModifyItem";
			this.bindingNavigatorModifyItem.Size = new System.Drawing.Size(72, 22);
			this.bindingNavigatorModifyItem.Text = "Modifier";
			this.bindingNavigatorModifyItem.ToolTipText = "Modifier un constructeur";
			this.bindingNavigatorModifyItem.Click += new System.EventHandler(this.bindingNavigatorModify_Click);
			// 
			// bindingNavigatorDeleteItem
			// 
			this.bindingNavigatorDeleteItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorDeleteItem.Image")));
			this.bindingNavigatorDeleteItem.Name = "bindingNavigatorDeleteItem";
			this.bindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = true;
			this.bindingNavigatorDeleteItem.Size = new System.Drawing.Size(82, 22);
			this.bindingNavigatorDeleteItem.Text = "Supprimer";
			this.bindingNavigatorDeleteItem.ToolTipText = "Supprimer un constructeur";
			this.bindingNavigatorDeleteItem.Click += new System.EventHandler(this.bindingNavigatorDeleteItem_Click);
			// 
			// bindingNavigatorSeparator1
			// 
			this.bindingNavigatorSeparator1.Name = "bindingNavigatorSeparator1";
			this.bindingNavigatorSeparator1.Size = new System.Drawing.Size(6, 25);
			// 
			// bindingNavigatorMoveFirstItem
			// 
			this.bindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.bindingNavigatorMoveFirstItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveFirstItem.Image")));
			this.bindingNavigatorMoveFirstItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.bindingNavigatorMoveFirstItem.Name = "bindingNavigatorMoveFirstItem";
			this.bindingNavigatorMoveFirstItem.Size = new System.Drawing.Size(23, 22);
			this.bindingNavigatorMoveFirstItem.Text = "toolStripButton1";
			// 
			// bindingNavigatorMovePreviousItem
			// 
			this.bindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.bindingNavigatorMovePreviousItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMovePreviousItem.Image")));
			this.bindingNavigatorMovePreviousItem.Name = "bindingNavigatorMovePreviousItem";
			this.bindingNavigatorMovePreviousItem.Size = new System.Drawing.Size(23, 22);
			this.bindingNavigatorMovePreviousItem.Text = "toolStripButton2";
			// 
			// bindingNavigatorPositionItem
			// 
			this.bindingNavigatorPositionItem.Name = "bindingNavigatorPositionItem";
			this.bindingNavigatorPositionItem.Size = new System.Drawing.Size(50, 25);
			this.bindingNavigatorPositionItem.Text = "0";
			// 
			// bindingNavigatorSeparator2
			// 
			this.bindingNavigatorSeparator2.Name = "bindingNavigatorSeparator2";
			this.bindingNavigatorSeparator2.Size = new System.Drawing.Size(6, 25);
			// 
			// bindingNavigatorMoveNextItem
			// 
			this.bindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.bindingNavigatorMoveNextItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveNextItem.Image")));
			this.bindingNavigatorMoveNextItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.bindingNavigatorMoveNextItem.Name = "bindingNavigatorMoveNextItem";
			this.bindingNavigatorMoveNextItem.Size = new System.Drawing.Size(23, 22);
			this.bindingNavigatorMoveNextItem.Text = "toolStripButton1";
			// 
			// bindingNavigatorMoveLastItem
			// 
			this.bindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
			this.bindingNavigatorMoveLastItem.Image = ((System.Drawing.Image)(resources.GetObject("bindingNavigatorMoveLastItem.Image")));
			this.bindingNavigatorMoveLastItem.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.bindingNavigatorMoveLastItem.Name = "bindingNavigatorMoveLastItem";
			this.bindingNavigatorMoveLastItem.Size = new System.Drawing.Size(23, 22);
			this.bindingNavigatorMoveLastItem.Text = "toolStripButton2";
			// 
			// bindingNavigatorSeparator3
			// 
			this.bindingNavigatorSeparator3.Name = "bindingNavigatorSeparator3";
			this.bindingNavigatorSeparator3.Size = new System.Drawing.Size(6, 25);
			// 
			// OlvNoteType
			// 
			this.OlvNoteType.AllColumns.Add(this.OlvColCode);
			this.OlvNoteType.AllColumns.Add(this.OlvColKeyCode);
			this.OlvNoteType.AllColumns.Add(this.OlvColDescription);
			this.OlvNoteType.CellEditUseWholeCell = false;
			this.OlvNoteType.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.OlvColCode,
            this.OlvColKeyCode,
            this.OlvColDescription});
			this.OlvNoteType.ContextMenuStrip = this.CmsNoteType;
			this.OlvNoteType.Cursor = System.Windows.Forms.Cursors.Default;
			this.OlvNoteType.Dock = System.Windows.Forms.DockStyle.Fill;
			this.OlvNoteType.FullRowSelect = true;
			this.OlvNoteType.Location = new System.Drawing.Point(0, 0);
			this.OlvNoteType.Name = "OlvNoteType";
			this.OlvNoteType.ShowGroups = false;
			this.OlvNoteType.ShowImagesOnSubItems = true;
			this.OlvNoteType.Size = new System.Drawing.Size(860, 471);
			this.OlvNoteType.TabIndex = 0;
			this.OlvNoteType.UseCompatibleStateImageBehavior = false;
			this.OlvNoteType.View = System.Windows.Forms.View.Details;
			this.OlvNoteType.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.OlvNoteType_MouseDoubleClick);
			this.OlvNoteType.SelectedIndexChanged += new System.EventHandler(this.OlvNoteType_SelectedIndexChanged);
			// 
			// OlvColCode
			// 
			this.OlvColCode.AspectName = "Code";
			this.OlvColCode.MaximumWidth = 400;
			this.OlvColCode.MinimumWidth = 20;
			this.OlvColCode.Text = "Type";
			this.OlvColCode.Width = 120;
			// 
			// OlvColKeyCode
			// 
			this.OlvColKeyCode.AspectName = "KeyCode";
			this.OlvColKeyCode.Text = "Code";
			this.OlvColKeyCode.Width = 120;
			// 
			// OlvColDescription
			// 
			this.OlvColDescription.AspectName = "Description";
			this.OlvColDescription.FillsFreeSpace = true;
			this.OlvColDescription.MaximumWidth = 600;
			this.OlvColDescription.MinimumWidth = 20;
			this.OlvColDescription.Text = "Description";
			this.OlvColDescription.Width = 400;
			// 
			// CmsNoteType
			// 
			this.CmsNoteType.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MnuNoteTypeAdd,
            this.MnuNoteTypeModify,
            this.MnuNoteTypeDelete});
			this.CmsNoteType.Name = "CmsUserUserRole";
			this.CmsNoteType.Size = new System.Drawing.Size(113, 70);
			this.CmsNoteType.Opening += new System.ComponentModel.CancelEventHandler(this.CmsNoteType_Opening);
			// 
			// MnuNoteTypeAdd
			// 
			this.MnuNoteTypeAdd.Name = "MnuNoteTypeAdd";
			this.MnuNoteTypeAdd.Size = new System.Drawing.Size(112, 22);
			this.MnuNoteTypeAdd.Text = "Add";
			this.MnuNoteTypeAdd.Click += new System.EventHandler(this.MnuNoteTypeAdd_Click);
			// 
			// MnuNoteTypeModify
			// 
			this.MnuNoteTypeModify.Name = "MnuNoteTypeModify";
			this.MnuNoteTypeModify.Size = new System.Drawing.Size(112, 22);
			this.MnuNoteTypeModify.Text = "Modify";
			this.MnuNoteTypeModify.Click += new System.EventHandler(this.MnuNoteTypeModify_Click);
			// 
			// MnuNoteTypeDelete
			// 
			this.MnuNoteTypeDelete.Name = "MnuNoteTypeDelete";
			this.MnuNoteTypeDelete.Size = new System.Drawing.Size(112, 22);
			this.MnuNoteTypeDelete.Text = "Delete";
			this.MnuNoteTypeDelete.Click += new System.EventHandler(this.MnuNoteTypeDelete_Click);
			// 
			// CtlNoteTypeList
			// 
			this.Controls.Add(this.splitContainer1);
			this.Name = "CtlNoteTypeList";
			this.Size = new System.Drawing.Size(860, 500);
			this.Load += new System.EventHandler(this.CtlNoteTypeList_Load);
			this.splitContainer1.Panel1.ResumeLayout(false);
			this.splitContainer1.Panel1.PerformLayout();
			this.splitContainer1.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
			this.splitContainer1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.bNavAffMachines)).EndInit();
			this.bNavAffMachines.ResumeLayout(false);
			this.bNavAffMachines.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.OlvNoteType)).EndInit();
			this.CmsNoteType.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion

		#region Structure
		/// <summary>
		/// A list row that copies the display fields of a T_Type and keeps the entity for the
		/// custom check.
		/// </summary>
		internal class NoteTypeModel
		{
			#region Champs
			/// <summary>
			/// Set through Item and read only by IsCustom; there is no getter.
			/// </summary>
			private T_Type item;
			#endregion

			#region Propriétés
			/// <summary>
			/// Set-only and internal, so the list's columns do not show it; LoadData fills it in
			/// its projection.
			/// </summary>
			internal T_Type Item
			{
				set
				{
					this.item = value;
				}
			}

			/// <summary>
			/// Copied from T_Type.ID; the delete and edit flows use it to re-read the row from the
			/// database.
			/// </summary>
			public int NoteTypeID { get; set; }

			public String Code { get; set; }

			public String KeyCode { get; set; }

			public String Description { get; set; }

			/// <summary>
			/// Reads the entity set through Item. LoadData always sets it, so a NoteTypeModel built
			/// elsewhere without Item throws here.
			/// </summary>
			public bool IsCustom
			{
				get
				{
					return (this.item.NoteType == T_Type.NoteTypes.Custom);
				}
			}
			#endregion
		}
		#endregion
	}
}
