/*
 * Shows users, groups and features with the rights that link them, inside a WinForms user control.
 * When the control is created it hooks the parent form's closing and the login's logged-user
 * change event, then InitDisplay sets the captions, shows the logged user's rights and fills the
 * list of the selected tab. ShowLoggedUser sets groupManageVisible, and ShowGroupManagementPage
 * reads it, so the first must run before the second. Choosing a user or group refreshes the lists
 * that depend on it, the summary labels, the tool tips and the left context menu. Rights text
 * comes from GetMsgRights, which walks UserManager.FeatureList.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace brideRia
{
	/// <summary>
	/// <para>
	/// %DOC-NTAG LST,HLP,LAN,XML,WIN,MNU,DCL,DOC,TXT,CTL%
	/// </para>
	/// Description of UserManagerCtl.
	/// </summary>
	internal partial class UserManagerCtl : UserControl
	{
		/// <summary>
		/// View lists the data; Edit means an edit control is open. The user and group pages each
		/// keep their own mode.
		/// </summary>
		ViewMode viewModeUser = ViewMode.View;
		ViewMode viewModeGroup = ViewMode.View;

		/// <summary>
		/// While true, tab changes do not rebuild the lists (see
		/// TabControlUserGroupFeature_SelectedIndexChanged).
		/// </summary>
		bool settingViewMode = false;
		
		/// <summary>
		/// Separator inside menu item Tag strings: a command type, then this tag, then its
		/// argument, e.g. "UserEdit&lt;NEXT_ELEMENT&gt;" followed by the user name.
		/// </summary>
		const string TAG_NEXT_ELEMENT = "<NEXT_ELEMENT>";
		/// <summary>
		/// Command type prefixes stored at the start of menu item tags, so a click handler can tell
		/// which action was chosen.
		/// </summary>
		const string COMMAND_TYPE_USER_REPORT = "UserReport";
		const string COMMAND_TYPE_USERGROUP_REPORT = "UserGroupReport";
		const string COMMAND_TYPE_USER_REMOVE = "UserRemove";
		const string COMMAND_TYPE_USER_EDIT = "UserEdit";
		const string COMMAND_TYPE_USER_ADD = "UserAdd";
		const string COMMAND_TYPE_GROUP_ADD = "GroupAdd";
		const string COMMAND_TYPE_GROUP_REMOVE = "GroupRemove";
		const string COMMAND_TYPE_GROUP_EDIT = "GroupEdit";
		const string COMMAND_TYPE_USER_ADD_TO_GROUP = "UserAddToGroup";
		const string COMMAND_TYPE_USER_REMOVE_FROM_GROUP = "UserRemoveFromGroup";
		const string COMMAND_TYPE_CHANGE_RIGHT = "ChangeRight";
		
		/// <summary>
		/// Set by ShowLoggedUser as the height of the logged-user label, plus the rights label when
		/// shown, capped at a third of this control's height.
		/// </summary>
		int panelLoggedInHeight;

		/// <summary>
		/// Widths worked out in ShowGroupManagementPage as the sum of the column widths plus the
		/// list's border, and used as splitter distances.
		/// </summary>
		int listViewUsersWidth;
		int listViewGroupsWidth;
		int listViewFeaturesWidth;
		int listViewFeaturesForGroupHeight;
		int listViewFeaturesForGroupBorderSizeTopAndBottom;
		/// <summary>
		/// Mémorise l'état de menuStrip1 avant les eddition pour le remettre après
		/// </summary>
		bool menuStrip1EnabledBeforeEditting;
		
		UserLogin myUserLogin;
		/// <summary>
		/// Kept in a field so the exact delegate added in OnCreateControl can be removed again in
		/// ParentForm_FormClosing.
		/// </summary>
		UserLogin.LoggedUserChangedHandler myLoggedUserChangedHandler; 
		/// <summary>
		/// When true, ShowLoggedUser and form closing raise the login's change notification instead
		/// of only redrawing; it is cleared each time that happens.
		/// </summary>
		bool someRightsChanged; 
		
		/// <summary>
		/// Mémorise le fait que le paneau de gestion des droits des groupes est visible ou pas.
		/// </summary>
		bool groupManageVisible;

		// Mémorisation de l'élément de la listview des utisateurs ou das groupes déselectionné en appyuant sur MouseDown
		// Permet de resélectionner si un menu contextuel et appelé et qu'il n'y a pas de sélection (voir l'événement Timer pour la gestion)
		ListViewItem itmDeselectedFromMouseDown = null;

		/// <summary>
		/// Conserve la listes des caractères spécials html avec leur équivalence sous forme de chaines
		/// </summary>
		Dictionary<string, string> htmlSpecialCharacters = new Dictionary<string, string>();
		private Panel panelLoggedIn;
		private Label lblLoggedIn;
		private ContextMenuStrip contextMenuStripListViewLeft;
		private ContextMenuStrip contextMenuStripChangeDroit;
		private TabControl tabControlUserGroupFeature;
		private TabPage tabPageGroups;
		private TabControl tabControlRightsForGroup;
		private TabPage tabPageRightsForGroup;
		private ListView listViewFeaturesForGroup;
		private TabPage tabPageNotRightsForGroup;
		private ListView listViewFeaturesNotForGroup;
		private ListView ListViewGroups;
		private TabPage tabPageFeatures;
		private TabControl tabControlRightsForFeature;
		private TabPage tabPageRightsForFeature;
		private ListView listViewGroupsForFeature;
		private TabPage tabPageNotRightsForFeature;
		private ListView listViewGroupsNotForFeature;
		private ListView listViewFeatures;
		private Panel panelGroupManage;
		private Panel panelGroupManageTitle;
		private Label lblpanelGroupRightManageTitle;
		private Label lblLoggedInDroits;
		private TabPage tabPageUsers;
		private TabControl tabControlGroupsForUser;
		private TabPage tabPageGroupsForUser;
		private ListView listViewGroupsForUser;
		private TabPage tabPageGroupsNotForUser;
		private ListView listViewGroupsNotForUser;
		private ListView listViewUsers;
		private TabPage tabPageUsersRights;
		private Panel panel1;
		private Label lblUsersRights;
		private Label lblUserSelected;
		private Timer timerReselectListViewitmDeselectedFromMouseDown;
		private Label lblUserGroups;
		private Label lblUserGroupsTitle;
		private TabPage tabPageGroupsRights;
		private Label lblGroupsRights;
		private Label lblGroupUsersTitle;
		private Label lblGroupUsers;
		private Label lblGroupSelected;
		private ToolTip toolTip1;
		private ContextMenuStrip ContextMenuStripChangeUserGroupLink;
		private syreTix.EditCtl userEditCtl;
		private syreTix.EditCtl groupEditCtl;
		private UserManagerDependMachineCtl userManagerDependMachineCtl1;
		private ContextMenuStrip contextMenuStripCopyLabelText;
		private Panel panelAll;
		private MenuStrip menuStrip1;
		private SplitContainer splitContainerLoggedIn;
		private SplitContainer splitContainerFeatures;
		private SplitContainer splitContainerGroups;
		private SplitContainer splitContainerUsers;
		private SplitContainer splitContainerDependMachine;
		private TabPage tabPageUsersFromGroup;
		private ListView listViewFeaturesUsersFromGroup;
		/// <summary>
		/// Only builds the designer controls; data is loaded later, in OnCreateControl.
		/// </summary>
		public UserManagerCtl()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Read-only caption made from the application name and the localized description of the
		/// user rights feature.
		/// </summary>
		public override string Text
		{
			get
			{
				return Globals.AppParams.AppName + " - " + Globals.Lang.GetMsg("FeatureDescription_UsrRight");
			}
		}

		/// <summary>
		/// Runs once the control has a handle; ParentForm is used directly, so the control must
		/// already sit on a form at this point.
		/// </summary>
		protected override void OnCreateControl()
		{
			base.OnCreateControl();

			ParentForm.FormClosing += new FormClosingEventHandler(ParentForm_FormClosing);

			myUserLogin = Globals.UserLogin;
			myLoggedUserChangedHandler = new UserLogin.LoggedUserChangedHandler(MyUserLogin_LoggedUserChanged);
			// From here on, every change of logged user rebuilds the whole display through
			// MyUserLogin_LoggedUserChanged.
			myUserLogin.LoggedUserChanged += myLoggedUserChangedHandler;

			InitDisplay();
			// Cleared after InitDisplay, so opening the control never counts as a rights change.
			someRightsChanged = false;
		}

		/// <summary>
		/// Runs when the host form closes: it closes the child control, unsubscribes, and then, if
		/// rights were changed, raises one change notification.
		/// </summary>
		void ParentForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			userManagerDependMachineCtl1.Closing();
			
			// Unsubscribed before OnLoggedUserChanged below, so that notification cannot call back
			// into InitDisplay on a closing control.
			myUserLogin.LoggedUserChanged -= myLoggedUserChangedHandler;
			
			// On avise de la fermeture du panel car le nom de l'utilisateur connecté ou ses droits peuvent avoir été s
			// modifiés en cours de route
			if (someRightsChanged)
			{
				myUserLogin.OnLoggedUserChanged();
				someRightsChanged = false;
			}
			
			// The login reference is dropped; this instance is not expected to use it after
			// closing.
			myUserLogin = null; 
		}
		
		/// <summary>
		/// Every change of logged user repaints captions, the logged user panel and the list pages
		/// from scratch.
		/// </summary>
		void MyUserLogin_LoggedUserChanged()
		{
			InitDisplay();
		}

		/// <summary>
		/// Initialisation de l'affichage des contrôles
		/// </summary>
		private void InitDisplay()
		{

			// Any exception from the three steps is caught and ignored, so a throw in an earlier
			// step leaves the later ones unrun.
			try
			{
				SetControlTexts();

				ShowLoggedUser();

				ShowGroupManagementPage();
				
			}

			catch
			{

			}

		}

		/// <summary>
		/// Assigne les texts des contrôles de cette fenêtre en fonction de la langue choisie
		/// </summary>
		private void SetControlTexts()
		{
			tabPageUsers.Text = Globals.Lang.GetMsg("msg_UserManagertabPageUsers");
			tabPageGroups.Text = Globals.Lang.GetMsg("msg_UserManagertabPageGroups");
			tabPageFeatures.Text = Globals.Lang.GetMsg("msg_UserManagertabPageFeatures");

			lblpanelGroupRightManageTitle.Text = Globals.Lang.GetMsg("msg_GroupRightManage");
		}

		/// <summary>
		/// Affiche le texte correspondant au user loggé
		/// </summary>
		private void ShowLoggedUser()
		{
			// Raises the login's change notification and stops, leaving the labels unchanged; the
			// flag is cleared first so that, if the notification comes back into InitDisplay, this
			// branch is not taken again and the labels are drawn then.
			if (someRightsChanged)
			{
				someRightsChanged = false;

				// On avise de la fermeture du panel car le nom de l'utilisateur connecté ou ses droits peuvent avoir été s
				// modifiés en cours de route
				myUserLogin.OnLoggedUserChanged();

				return;
			}
			
			string LoggedUser = "";
			// Worked out even with no logged user; GetMsgRights gives the localized "no rights"
			// message for a null user.
			string LoggedUserRights = GetMsgUserRights(UserManager.LoggedUser);
			
			if ((UserManager.LoggedUser == null))
			{
				LoggedUser = Globals.Lang.GetMsg("msg_NotLoggedIn");
			}
			else
			{
				LoggedUser = Globals.Lang.GetMsg("msg_LoggedIn", UserManager.LoggedUser.Utilisateur);
				LoggedUser = LoggedUser + " " + Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":";
			}
			
			lblLoggedIn.Text = LoggedUser;
			lblLoggedInDroits.Text = LoggedUserRights;
			
			toolTip1.SetToolTip(lblLoggedIn, LoggedUser + System.Environment.NewLine + System.Environment.NewLine + LoggedUserRights);
			toolTip1.SetToolTip(lblLoggedInDroits, LoggedUser + System.Environment.NewLine + System.Environment.NewLine + LoggedUserRights);
			
			// The panel height starts at the label height, then grows by the rights label when
			// that label is shown.
			panelLoggedInHeight = lblLoggedIn.Height;

			if (LoggedUserRights == "")
			{
				lblLoggedInDroits.Visible = false;
			}
			else
			{
				panelLoggedInHeight += lblLoggedInDroits.Height;
				lblLoggedInDroits.Visible = true;
			}
			
			// Cap at a third of the control: with Height 600 and labels of 150 and 300, the sum
			// 450 becomes 200.
			if (panelLoggedInHeight > (this.Height / 3))
			{
				panelLoggedInHeight = (this.Height / 3);
			}
			
			splitContainerLoggedIn.SplitterDistance = panelLoggedInHeight;

			panelLoggedIn.Height = panelLoggedInHeight;
			
			// The rights label is placed directly under the logged-user label, aligned on its left
			// edge.
			lblLoggedInDroits.Left = lblLoggedIn.Left;
			lblLoggedInDroits.Top = lblLoggedIn.Top + lblLoggedIn.Height;
			
			// The feature right checked for UsrRight depends on the ICAMUsersTabManagementUsers
			// setting; the result decides whether the user, group and feature lists are filled at
			// all.
			if (Globals.AppParams.ICAMUsersTabManagementUsers)
				groupManageVisible = myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_USR);
			else
				groupManageVisible = myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_ONLY);
			
			panelGroupManage.Visible = groupManageVisible;
		}
		
		/// <summary>
		/// Show the user selected in the group right management panel
		/// </summary>
		/// <param name="user"></param>
		private void ShowSelectedUser(InternalUser user)
		{
			string UserName = "";

			if (user != null)
			{
				UserName = user.Utilisateur;
			}
			
			tabPageUsersRights.Text = Globals.Lang.GetMsg("msg_RightFor", UserName);
			lblUserSelected.Text = Globals.Lang.GetMsg("msg_SelectedUser", UserName) + " " + Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":";
			
			lblUsersRights.Text = GetMsgUserRights(user);
			
			toolTip1.SetToolTip(lblUserSelected, lblUserSelected.Text + System.Environment.NewLine + System.Environment.NewLine + lblUsersRights.Text);
			toolTip1.SetToolTip(lblUsersRights, lblUserSelected.Text + System.Environment.NewLine + System.Environment.NewLine + lblUsersRights.Text);
			
			string UserGroupNames = "";
			string UserGroupLabels = "";
			
			SetUserGroupsMsg(out UserGroupNames, out UserGroupLabels, user);
			
			lblUserGroupsTitle.Text = UserGroupNames;			
			lblUserGroups.Text = UserGroupLabels;

			toolTip1.SetToolTip(lblUserGroupsTitle, UserGroupNames + " " + UserGroupLabels);
			toolTip1.SetToolTip(lblUserGroups, UserGroupNames + " " + UserGroupLabels);
		}
		
		/// <summary>
		/// Show the groups selected in the group right management panel
		/// </summary>
		/// <param name="group"></param>
		private void ShowSelectedGroup(UserGroup group)
		{
			string GroupName = "";

			if (group != null)
			{
				GroupName = group.Name;
			}
			
			tabPageGroupsRights.Text = Globals.Lang.GetMsg("msg_RightFor", GroupName);
			lblGroupSelected.Text = Globals.Lang.GetMsg("msg_SelectedGroup", GroupName) + " " + Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":";
			
			lblGroupsRights.Text = GetMsgGroupRights(group);
			
			toolTip1.SetToolTip(lblGroupSelected, lblGroupSelected.Text + System.Environment.NewLine + System.Environment.NewLine + lblGroupsRights.Text);
			toolTip1.SetToolTip(lblGroupsRights, lblGroupSelected.Text + System.Environment.NewLine + System.Environment.NewLine + lblGroupsRights.Text);
			
			string GroupUserNames = "";
			string GroupUserLabels = "";
			
			SetGroupUsersMsg(out GroupUserNames, out GroupUserLabels, group);
			
			lblGroupUsersTitle.Text = GroupUserNames;
			lblGroupUsers.Text = GroupUserLabels;
			
			toolTip1.SetToolTip(lblGroupUsersTitle, GroupUserNames + " " + GroupUserLabels);
			toolTip1.SetToolTip(lblGroupUsers, GroupUserNames + " " + GroupUserLabels);
		}
		
		/// <summary>
		/// Met à jour les messages sur les groupes d'un utilisateur
		/// </summary>
		/// <param name="title"></param>
		/// <param name="msg"></param>
		/// <param name="user"></param>
		private void SetUserGroupsMsg(out string title, out string msg, InternalUser user)
		{
			title = "";
			msg = "";
			
			if (user != null)
			{
				foreach (KeyValuePair<string, UserGroup> keyVal in UserManager.GetGroupsForUser(user))
				{
					if (msg != "")
					{
						msg = msg + ", ";
					}
					
					msg = msg + keyVal.Value.Name;
				}

				title = Globals.Lang.GetMsg("msg_GroupsFor", user.Utilisateur) + ":";
			}
		}
		
		/// <summary>
		/// Met à jour les messages sur les utilisateurs dans un groupe
		/// </summary>
		/// <param name="title"></param>
		/// <param name="msg"></param>
		/// <param name="group"></param>
		private void SetGroupUsersMsg(out string title, out string msg, UserGroup group)
		{
			title = "";
			msg = "";
			
			if (group != null)
			{
				foreach (KeyValuePair<string, InternalUser> keyVal in UserManager.GetUsersForGroup(group))
				{
					if (msg != "")
					{
						msg = msg + ", ";
					}
					
					msg = msg + keyVal.Value.Utilisateur;
				}

				title = Globals.Lang.GetMsg("msg_UsersFor", group.Name) + ":";
			}
		}
		
		/// <summary>
		/// Met à jour les messages sur les fonctions d'un groupe
		/// </summary>
		/// <param name="title"></param>
		/// <param name="msg"></param>
		/// <param name="group"></param>
		private void SetGroupFeaturesMsg(out string title, out string msg, UserGroup group)
		{
			title = "";
			msg = "";
			
			if (group != null)
			{
				foreach (KeyValuePair<string, UserGroupFeature> keyVal in UserManager.GetUserGroupFeaturesForGroup(group))
				{
					if (msg != "")
					{
						msg = msg + ", ";
					}
					
					msg = msg + keyVal.Value.Feature;
				}
				
				title = Globals.Lang.GetMsg("msg_FeaturesFor", group.Name) + ":";
			}
		}
		
		private string GetMsgUserRights(InternalUser user)
		{
			// Passes empty include and exclude group names through to
			// UserManager.UserRightForFeature.
			return GetMsgUserRights(user, "", "");
		}
		
		private string GetMsgUserRights(InternalUser user, string GroupNameToInclude, string GroupNameToExclude)
		{
			return GetMsgRights(user, null, GroupNameToInclude, GroupNameToExclude);
		}
		
		private string GetMsgGroupRights(UserGroup group)
		{
			// Group variant: the user argument is null, so GetMsgRights takes the group branch.
			return GetMsgRights(null, group, "", "");
		}

		/// <summary>
		/// Renvoi un message listant les droits d'un utilisateur ou d'un groupe
		/// </summary>
		/// <param name="user"></param>
		/// <param name="group"></param>
		/// <returns></returns>
		private string GetMsgRights(InternalUser user, UserGroup group, string GroupNameToInclude, string GroupNameToExclude)
		{
			string msg = "";

			if (user != null || group != null)
			{
				if (user != null || group != null)
				{
					foreach (KeyValuePair<string, UserGroupFeature> keyVal in UserManager.FeatureList)
					{
						// Stays -1 when no right is looked up, and -1 never passes the test below.
						int right = -1;
						string groupNameFound = "";
						string groupMachineUserRight = "";
						// DncRight and MdeRight are listed from right 0 upward; every other
						// feature needs a right of at least 1.
						int rightMin = (keyVal.Value.Feature.Equals("DncRight") || keyVal.Value.Feature.Equals("MdeRight") ? -1 : 0);
						
						if (user != null)
						{
							right = UserManager.UserRightForFeature(user, keyVal.Value.Feature, out groupNameFound, GroupNameToInclude, GroupNameToExclude, "*");
						}

						else if (group != null)
						{
							// Only this path fills groupMachineUserRight, so the machines suffix
							// at the end appears only in group summaries.
							right = UserManager.GroupRightForFeature(group, keyVal.Value.Feature, out groupMachineUserRight);
						}
						
						if (right > rightMin)
						{
							if (msg != "")
							{
								msg = msg + Environment.NewLine;
							}
							
							msg = msg + "  - " + keyVal.Value.Description + " (" + keyVal.Value.Feature + "):";
							msg = msg + System.Environment.NewLine;
							
							// For a user and a machine-dependent feature, the second line shows
							// the group name that was found instead of the number and its
							// localized meaning.
							if (user != null && keyVal.Value.DependMachine)
							{
								msg = msg + "      "  + groupNameFound;
							}
							else
							{
								// The right's description key is built from the feature code and
								// the number, e.g. FeatureRightDescription_X_2.
								msg = msg + "      "  + right.ToString() + " " + Globals.Lang.GetMsg("FeatureRightDescription_" + keyVal.Value.Feature + "_" + right.ToString());
								
								if (groupNameFound != "")
								{
									msg = msg + " (" + Globals.Lang.GetMsg("msg_Group") + ": " + groupNameFound + ")";
								}
							}
							
							if (groupMachineUserRight != "")
							{
								msg = msg + " (" + Globals.Lang.GetMsg("msg_ConcernedMachines", keyVal.Value.Feature) + ": " + groupMachineUserRight + ")";
							}
						}
					}
				}
			}

			// An empty result is replaced with the localized "no rights" message, so callers never
			// get an empty string from this branch.
			if (msg == "")
			{
				msg = Globals.Lang.GetMsg("msg_NoRights");
			}
	
			return msg;
		}
		
		/// <summary>
		/// Tab switches rebuild the lists only when no view mode is being set and neither the user
		/// page nor the group page is in Edit, so an open edit keeps its state.
		/// </summary>
		void TabControlUserGroupFeature_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (! settingViewMode && viewModeUser != ViewMode.Edit && viewModeGroup != ViewMode.Edit)
			{
				ShowGroupManagementPage();
			}
		}

		/// <summary>
		/// Affichage de la page de gestion des utilisateurs et des droits
		/// </summary>
		private void ShowGroupManagementPage()
		{
			// On efface le contenu de la listview des users
			listViewUsers.Items.Clear();
			listViewUsers.Columns.Clear();
			
			// The selection handler is called directly with null arguments so the dependent panels
			// show the empty state; the handlers do not read sender or e.
			ListViewUsers_SelectedIndexChanged(null, null);
			
			// On efface le contenu de la listview des groupes
			ListViewGroups.Items.Clear();
			ListViewGroups.Columns.Clear();
			
			ListViewGroups_SelectedIndexChanged(null, null);

			// On efface le contenu de la listview des droits
			listViewFeatures.Clear();
			listViewFeatures.Columns.Clear();

			ListViewFeatures_SelectedIndexChanged(null, null);

			if (groupManageVisible)
			{
				listViewUsers.View = System.Windows.Forms.View.Details;
				listViewUsers.MultiSelect = false;
				listViewUsers.GridLines = true;
				listViewUsers.HideSelection = false;
				listViewUsers.ShowItemToolTips = true;
				
				ListViewGroups.View = System.Windows.Forms.View.Details;
				ListViewGroups.MultiSelect = false;
				ListViewGroups.GridLines = true;
				ListViewGroups.HideSelection = false;
				ListViewGroups.ShowItemToolTips = true;
				
				listViewFeatures.View = System.Windows.Forms.View.Details;
				listViewFeatures.MultiSelect = false;
				listViewFeatures.GridLines = true;
				listViewFeatures.HideSelection = false;
				listViewFeatures.ShowItemToolTips = true;

				int WidthCounter = 0;
				
				List<ListViewItem> itmsToAdd = null;
				
				int selTabCtrl = tabControlUserGroupFeature.SelectedIndex;
				
				// Tab index 0 is users, 1 is groups and 2 is features; each case fills its list,
				// sizes the columns to their headers and moves the splitter to the list width.
				switch (selTabCtrl)
				{
					case 0:
						// Users

						splitContainerUsers.SplitterDistance = splitContainerUsers.Panel1MinSize;

						listViewUsers.Columns.Add(Globals.Lang.GetMsg("msg_User"));

						itmsToAdd = new List<ListViewItem>();

						foreach (KeyValuePair<string, InternalUser> keyVal in UserManager.GetUsers())
						{
							ListViewItem lvi = new ListViewItem(keyVal.Value.Utilisateur);

							string GroupNames = "";
							string GroupLabels = "";
							
							SetUserGroupsMsg(out GroupNames, out GroupLabels, keyVal.Value);
							
							lvi.ToolTipText = GroupNames + " " + GroupLabels;
							
							itmsToAdd.Add(lvi);
						}
						
						if (itmsToAdd.Count > 0)
						{
							listViewUsers.Items.AddRange(itmsToAdd.ToArray());
						}
						
						foreach (ColumnHeader ch in listViewUsers.Columns)
						{
							ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
						}

						WidthCounter = 0;
						
						foreach (ColumnHeader ch in listViewUsers.Columns)
						{
							WidthCounter = WidthCounter + ch.Width;
						}
						
						// Border and scroll bar allowance: columns of 80 and 120 in a list whose
						// Size is 250 wide and ClientSize 246 give 200 + 4 = 204.
						listViewUsersWidth = WidthCounter + (listViewUsers.Size.Width - listViewUsers.ClientSize.Width);
						
						splitContainerUsers.SplitterDistance = listViewUsersWidth;
						
						if (listViewUsers.Items.Count > 0)
						{
							// The first row is selected so the dependent lists and labels have a
							// user to show.
							listViewUsers.Items[0].Selected = true;
						}
						
						// The sub-tabs go back to their first page each time the list is rebuilt.
						tabControlGroupsForUser.SelectedIndex = 0;

						break;
					case 1:
						// Groups

						splitContainerGroups.SplitterDistance = splitContainerGroups.Panel1MinSize;

						ListViewGroups.Columns.Add(Globals.Lang.GetMsg("msg_Group"));
						ListViewGroups.Columns.Add(Globals.Lang.GetMsg("msg_Description"));

						itmsToAdd = new List<ListViewItem>();
						
						foreach (KeyValuePair<string, UserGroup> keyVal in UserManager.GetGroups())
						{
							ListViewItem lvi = new ListViewItem(keyVal.Value.Name);
							lvi.SubItems.Add(keyVal.Value.Description);

							string GroupNames = "";
							string GroupLabels = "";
							
							SetGroupUsersMsg(out GroupNames, out GroupLabels, keyVal.Value);
							
							lvi.ToolTipText = GroupNames + " " + GroupLabels;
							
							itmsToAdd.Add(lvi);
						}
						
						if (itmsToAdd.Count > 0)
						{
							ListViewGroups.Items.AddRange(itmsToAdd.ToArray());
						}
						
						foreach (ColumnHeader ch in ListViewGroups.Columns)
						{
							ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
						}

						WidthCounter = 0;
						foreach (ColumnHeader ch in ListViewGroups.Columns)
						{
							WidthCounter = WidthCounter + ch.Width;
						}
						
						listViewGroupsWidth = WidthCounter + (ListViewGroups.Size.Width - ListViewGroups.ClientSize.Width);
						
						splitContainerGroups.SplitterDistance = listViewGroupsWidth;
						
						if (ListViewGroups.Items.Count > 0)
						{
							ListViewGroups.Items[0].Selected = true;
						}
						
						tabControlRightsForGroup.SelectedIndex = 0;

						break;
					case 2:
						// Features

						splitContainerFeatures.SplitterDistance = splitContainerFeatures.Panel1MinSize;

						listViewFeatures.Columns.Add(Globals.Lang.GetMsg("msg_Feature"));
						listViewFeatures.Columns.Add(Globals.Lang.GetMsg("msg_Description"));

						itmsToAdd = new List<ListViewItem>();

						foreach (KeyValuePair<string, UserGroupFeature> keyVal in UserManager.FeatureList)
						{
							ListViewItem lvi = new ListViewItem(keyVal.Value.Feature);
							lvi.SubItems.Add(keyVal.Value.Description);
							
							itmsToAdd.Add(lvi);
						}
						
						if (itmsToAdd.Count > 0)
						{
							listViewFeatures.Items.AddRange(itmsToAdd.ToArray());
						}
						
						foreach (ColumnHeader ch in listViewFeatures.Columns)
						{
							ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
						}

						WidthCounter = 0;
						foreach (ColumnHeader ch in listViewFeatures.Columns)
						{
							WidthCounter = WidthCounter + ch.Width;
						}
						
						listViewFeaturesWidth = WidthCounter + (listViewFeatures.Size.Width - listViewFeatures.ClientSize.Width);
						
						splitContainerFeatures.SplitterDistance = listViewFeaturesWidth;
						
						if (listViewFeatures.Items.Count > 0)
						{
							listViewFeatures.Items[0].Selected = true;
						}
						
						tabControlRightsForFeature.SelectedIndex = 0;

						break;
				}

				// Si un user est connecté alors on le sélectionne dans al listview de gestion des users
				for (int i = 0; i < listViewUsers.Items.Count; i++)
				{
					if (listViewUsers.Items[i].Text == Globals.UserLogin.LoggedUserName)
					{
						 listViewUsers.Items[i].Selected = true;
						 break;
					}
				}
			}
			else
			{
				// Without list access, a "User" menu holding an edit item for the logged user is
				// added to the left context menu, but only when someone is logged in.
				ToolStripMenuItem userMenuItem = new ToolStripMenuItem(Globals.Lang.GetMsg("msg_User"));

				if (myUserLogin.IsUserConnected)
				{
					ToolStripItem editItem = userMenuItem.DropDownItems.Add(Globals.Lang.GetMsg("msg_UserEdit", myUserLogin.LoggedUserName));
					// The tag reads "UserEdit<NEXT_ELEMENT>" followed by the login name;
					// ContextMenuDroitItem_Click is attached to handle the click.
					editItem.Tag = COMMAND_TYPE_USER_EDIT + TAG_NEXT_ELEMENT + myUserLogin.LoggedUserName;
					editItem.Click += new EventHandler(ContextMenuDroitItem_Click);

					contextMenuStripListViewLeft.Items.Add(userMenuItem);

					PrepareMenu();
				}
			}
		}

		/// <summary>
		/// Uses the first selected row's text, or an empty string, as the lookup key; the fill
		/// methods handle a null user by showing headers with no rows.
		/// </summary>
		private void ListViewUsers_SelectedIndexChanged(object sender, EventArgs e)
		{
			InternalUser user = UserManager.GetUser(listViewUsers.SelectedItems.Count > 0 ? listViewUsers.SelectedItems[0].Text : string.Empty);
			
			ShowGroupsForUser(user);
			ShowNotGroupsForUser(user);
			
			// Only the handler for the sub-tab now showing is refreshed.
			switch (tabControlGroupsForUser.SelectedIndex)
			{
				case 0:
					ListViewGroupsForUser_SelectedIndexChanged(null, null);
					break;
				case 1:
					ListViewGroupsNotForUser_SelectedIndexChanged(null, null);
					break;
			}
			
			ShowSelectedUser(user);
			
			PrepareContextMenuStripListViewLeft(listViewUsers);
		}
		
		/// <summary>
		/// ShowRightsForGroup returns a feature list that is passed on to the two other fills, so
		/// it must run first.
		/// </summary>
		private void ListViewGroups_SelectedIndexChanged(object sender, EventArgs e)
		{
			UserGroup group = UserManager.GetGroup(ListViewGroups.SelectedItems.Count > 0 ? ListViewGroups.SelectedItems[0].Text : string.Empty);
			
			var featureList = ShowRightsForGroup(group);
			
			ShowNotRightsForGroup(group, featureList);
			ShowUsersFromGroup(group, featureList);

			switch (tabControlRightsForGroup.SelectedIndex)
			{
				case 0:
					ListViewFeaturesForGroup_SelectedIndexChanged(null, null);
					break;
				case 1:
					ListViewFeaturesNotForGroup_SelectedIndexChanged(null, null);
					break;
				case 3:
					ListViewFeaturesUsersFromGroup_SelectedIndexChanged(null, null);
					break;
			}

			ShowSelectedGroup(group);
			
			PrepareContextMenuStripListViewLeft(ListViewGroups);
		}
		
		/// <summary>
		/// Rebuilds the list of groups the user belongs to, adds the row count to the tab caption,
		/// e.g. "... (3)", then selects the first row and scrolls it into view.
		/// </summary>
		private void ShowGroupsForUser(InternalUser user)
		{
			string UserName = "";

			if (user != null)
			{
				UserName = user.Utilisateur;
			}

			tabPageGroupsForUser.Text = Globals.Lang.GetMsg("msg_GroupsFor", UserName);

			listViewGroupsForUser.Clear();
			listViewGroupsForUser.Columns.Clear();

			listViewGroupsForUser.View = System.Windows.Forms.View.Details;
			listViewGroupsForUser.MultiSelect = false;
			listViewGroupsForUser.GridLines = true;
			listViewGroupsForUser.HideSelection = false;

			listViewGroupsForUser.Columns.Add(Globals.Lang.GetMsg("msg_Group"));
			listViewGroupsForUser.Columns.Add(Globals.Lang.GetMsg("msg_Description"));
			
			if (user != null)
			{
				List<ListViewItem> itmsToAdd = new List<ListViewItem>();
				
				foreach (KeyValuePair<string, UserGroup> keyVal in UserManager.GetGroupsForUser(user))
				{
					ListViewItem lvi = new ListViewItem(keyVal.Value.Name);
					lvi.SubItems.Add(keyVal.Value.Description);
					
					itmsToAdd.Add(lvi);
				}
				
				if (itmsToAdd.Count > 0)
				{
					listViewGroupsForUser.Items.AddRange(itmsToAdd.ToArray());
				}
			}
			
			foreach (ColumnHeader ch in listViewGroupsForUser.Columns)
			{
				ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
			}
			
			// The count is appended after filling, so a null user shows "(0)".
			tabPageGroupsForUser.Text = tabPageGroupsForUser.Text + " (" + listViewGroupsForUser.Items.Count.ToString() + ")";

			if (listViewGroupsForUser.Items.Count > 0)
			{
				listViewGroupsForUser.Items[0].Selected = true;
				listViewGroupsForUser.TopItem = listViewGroupsForUser.Items[0];
			}
		}

		/// <summary>
		/// Same as ShowGroupsForUser, but for the groups the user is not in; its caption does not
		/// include the user's name.
		/// </summary>
		private void ShowNotGroupsForUser(InternalUser user)
		{
			tabPageGroupsNotForUser.Text = Globals.Lang.GetMsg("msg_OtherGroupsFor");

			listViewGroupsNotForUser.Clear();
			listViewGroupsNotForUser.Columns.Clear();

			listViewGroupsNotForUser.View = System.Windows.Forms.View.Details;
			listViewGroupsNotForUser.MultiSelect = false;
			listViewGroupsNotForUser.GridLines = true;
			listViewGroupsNotForUser.HideSelection = false;

			listViewGroupsNotForUser.Columns.Add(Globals.Lang.GetMsg("msg_Group"));
			listViewGroupsNotForUser.Columns.Add(Globals.Lang.GetMsg("msg_Description"));
			
			if (user != null)
			{
				List<ListViewItem> itmsToAdd = new List<ListViewItem>();
				
				foreach (KeyValuePair<string, UserGroup> keyVal in UserManager.GetGroupsNotForUser(user))
				{
					ListViewItem lvi = new ListViewItem(keyVal.Value.Name);
					lvi.SubItems.Add(keyVal.Value.Description);
					
					itmsToAdd.Add(lvi);
				}
				
				if (itmsToAdd.Count > 0)
				{
					listViewGroupsNotForUser.Items.AddRange(itmsToAdd.ToArray());
				}
			}
			
			foreach (ColumnHeader ch in listViewGroupsNotForUser.Columns)
			{
				ch.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
			}
			
			tabPageGroupsNotForUser.Text = tabPageGroupsNotForUser.Text + " (" + listViewGroupsNotForUser.Items.Count.ToString() + ")";

			if (listViewGroupsNotForUser.Items.Count > 0)
			{
				listViewGroupsNotForUser.Items[0].Selected = true;
				listViewGroupsNotForUser.TopItem = listViewGroupsNotForUser.Items[0];
			}
		}
	}
}
