/*
 * Carries out the user, group and right commands of the user-manager control. Removals, membership
 * changes and right changes take a tag array whose elements from index 1 name the user, the group,
 * or the mask, feature and group. They build a localized confirmation text, refuse some built-in
 * names (all but UserAddToGroup), and call UserManager only after
 * HasRightForFeatureWithPasswordConfirm returns true. Group creation and editing go through
 * groupEditCtl: GroupAdd or GroupEdit fill the editor and switch to edit mode, and
 * GroupEditCtl_EditDone validates and saves. Switching modes rebuilds the tab control's pages, so
 * a tab index means a different page in each mode.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace brideRia
{
    // This GUI enables to manage user groups, users and their right features.
    internal partial class UserManagerCtl : UserControl
    {
		//Manage all 3 rows tagged with "UsrRemove"
		private void UserRemove(string[] tagArray)
		{
			// tagArray[1] is the login name of the user to remove. An unknown name ends the method
			// without any message, while a missing or empty name shows the implementation error
			// box at the end.
			if(tagArray.Length >= 2 && !string.IsNullOrEmpty(tagArray[1]))
            {
                InternalUser user;
                user = UserManager.GetUser(tagArray[1]);
                if (user != null)
                {
					//prepare text of groups belonging or not to this user for display in the message-box confirmation
					string userOrUsers = "";
					string groupsNames = "";
					// SetUserGroupsMsg fills both out strings; an empty groupsNames means the user
					// is in no group, which selects the wording below.
					SetUserGroupsMsg(out userOrUsers, out groupsNames, user);

					//display the right of this user in the top label
					string selectedMsg = lblUserSelected.Text = Globals.Lang.GetMsg("msg_SelectedUser", new string[1] { tagArray[1] }) + " " + Globals.Lang.GetMsg("msg_RightFor",
																  new string[1] { Globals.Lang.GetMsg("msg_UserManagertabPageFeatures") }) + ":";
					// The chained assignment above also writes the header, without the rights
					// list, into lblUserSelected, so the label changes even if the removal is
					// later refused or cancelled; only the local copy gets the rights appended
					// here.
					selectedMsg += "\n" + GetMsgUserRights(user);

					//prepare the 'removal confirmation' message for the message box
					string confirmMsg = "";
					if (groupsNames == "")
					{
						confirmMsg = "(" + Globals.Lang.GetMsg("msg_NoGroupsForUser", new string[1] { tagArray[1] }) + ")";
					}
					else
					{
						confirmMsg = "(" + userOrUsers + " " + groupsNames + ")";
					}
					confirmMsg += "\n\n" + selectedMsg;
					// The warning about changing rights is added only when the user belongs to at
					// least one group.
					if (groupsNames != "")
					{
						confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights");
					}
					// Computed before anything is removed; a user trying to remove their own
					// account is stopped below instead of being asked for a password.
					bool isMyUser = UserManager.LoggedUser.Equals(user);
					
					if (isMyUser)
					{
						confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullConcernsOwnUser");
					}
					string confirmtitle = Globals.Lang.GetMsg("msg_ConfirmUserRemoveTitle");
					// The third format argument supplies the paragraph separator, so the localized
					// template decides where the blank lines fall.
					string confirmtext = Globals.Lang.GetMsg("msg_ConfirmUserRemove", new string[3] { tagArray[1], confirmMsg, "\n\n" });

					// The built-in 'admin' account is checked first and can never be removed,
					// whatever the caller's rights.
					if (tagArray[1] == "admin")
					{
						// Split with a char array treats every '\n' as a separator, so index 0 is
						// the text up to the first line break: for "Remove user bob?\n\n(...)" it
						// keeps "Remove user bob?". The forbidden message then shows only that
						// first line.
						confirmtext = confirmtext.Split("\n\n".ToCharArray())[0];
						System.Windows.Forms.MessageBox.Show(this, Globals.Lang.GetMsg("msg_ForbiddenTo", new string[1] { confirmtext }),
							confirmtitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
					}
					else if(isMyUser)
					{
						// The own account is refused with the full confirmation text and an error
						// title instead of the removal title.
						System.Windows.Forms.MessageBox.Show(this, Globals.Lang.GetMsg("msg_ForbiddenTo", new string[1] { confirmtext }),
							Globals.Lang.GetMsg("error"), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					}
					else if (myUserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight",
						UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, confirmtitle, confirmtext))
					{
						// Reached only after HasRightForFeatureWithPasswordConfirm has shown
						// confirmtitle and confirmtext and returned true for the UsrRight feature
						// at the FEATURE_USR_RIGHT_SEE_MODIF_ALL level.
						bool dataBaseChanged = false;
						// RemoveUser reports success and, separately, whether the database really
						// changed; someRightsChanged is set and the lists rebuilt only in the
						// second case, so a removal that changed nothing leaves the display
						// untouched.
						if (UserManager.RemoveUser(user, out dataBaseChanged))
						{
							if (dataBaseChanged)
							{
								someRightsChanged = true;
								ShowGroupManagementPage();
								if (isMyUser)
								{
									UserManager.LoggedUser = null;
								}
							}
						}
					}
				}
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: userRemove where tagArray[1] is not defined !", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
		}

        //Manage all 3 rows tagged with "GroupAdd"
        private void GroupAdd()
        {
			// Unlike the removal commands, opening the editor only checks the right, with no
			// password prompt; without the right the method does nothing.
			if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
			{
				// Switching to edit mode first leaves the groups page as the only tab page, with
				// groupEditCtl filling it.
				SetViewModeGroup(ViewMode.Edit);

                // Clear drops the items of any previous add or edit before the new ones are
                // defined.
                groupEditCtl.Clear();
                // The title set here is also how GroupEditCtl_EditDone later recognizes an add, so
                // it must stay exactly the msg_GroupAdd text.
                groupEditCtl.InitCaptionsAndColor(
                    Globals.Lang.GetMsg("msg_GroupAdd")                 //title
                    , Globals.Lang.GetMsg("msg_Ok")                     //confirm
                    , Globals.Lang.GetMsg("msg_ResetAll")               //reject
                    , Globals.Lang.GetMsg("msg_Cancel")                 //title for reset all
                    , Globals.Lang.GetMsg("msg_Reset")                  //tooltip for "Reset" button
                    , Globals.Lang.GetMsg("msg_Max")                    //tooltip label of Max number of characters
                    , Globals.Lang.GetMsg("msg_Min")                    //tooltip label of Min number of characters
                    , Globals.Lang.GetMsg("msg_Characters")             //tooltip nb characters unit
                    , Globals.Lang.GetMsg("msg_ForbiddenCharacters")    //tooltip label of Forbidden sequences of characters
                    , Globals.Lang.GetMsg("msg_True")                   //string values for choice boolItems
                    , Globals.Lang.GetMsg("msg_False")                  //string values for choice boolItems
                    , Color.LightBlue                                   //Color for 'GroupAdd'
                );
                // Both text items start empty, accept at most 50 characters and refuse the listed
                // characters, including the double quote written doubled inside the verbatim
                // string.
                groupEditCtl.addStringItem("groupName"
                    , Globals.Lang.GetMsg("msg_Group"), Globals.Lang.GetMsg("msg_GroupTooltip")
                    , "", 50, @"<>/\,;""");
                groupEditCtl.addStringItem("groupDescription"
                    , Globals.Lang.GetMsg("msg_Description"), Globals.Lang.GetMsg("msg_Description")
                    , "", 50, @"<>/\,;""");
                // The choice list gets one extra slot at index 0: an empty name meaning no base
                // group, described as no rights. With two groups, for example, both arrays have
                // three entries, and the groups fill indexes 1 and 2 in dictionary order.
                Dictionary<string, UserGroup> groups = UserManager.GetGroups();
                string[] groupNames = new string[groups.Count + 1];
                string[] groupDescriptions = new string[groups.Count + 1];
                int i = 0;
                groupNames[i] = "";
                groupDescriptions[i] = Globals.Lang.GetMsg("msg_NoRights");
                string groupRights = "";
                foreach (KeyValuePair<string, UserGroup> kvp in groups)
                {
                    i++;
                    groupNames[i] = kvp.Value.Name;
                    // Each description names the group and lists its current rights on the next
                    // line, so the user sees what a new group would inherit.
                    groupDescriptions[i] = Globals.Lang.GetMsg("msg_BaseGroupTooltip") + " " + kvp.Value.Name + ": ";
                    groupRights = GetMsgGroupRights(kvp.Value);
                    groupDescriptions[i] += System.Environment.NewLine + groupRights;
                }

                // The empty default selects the no-rights entry; GroupEditCtl_EditDone reads the
                // chosen name back from the baseGroup item.
                groupEditCtl.addChoiceItem("baseGroup", Globals.Lang.GetMsg("msg_BaseGroup"), groupDescriptions, groupNames, "");
                
                // ShowItems runs only after all items are defined, so the editor shows the
                // complete form.
                groupEditCtl.ShowItems();
                groupEditCtl.Focus();
            }
        }
        //Manage all 2 rows tagged with "GroupEdit" where tagArray[1] = GroupName
        private void GroupEdit(string[] tagArray)
        {
            // tagArray[1] is the group name; an unknown group or a missing right ends the method
            // silently.
            if (tagArray.Length >= 2 && !string.IsNullOrEmpty(tagArray[1]))
            {
                UserGroup group = UserManager.GetGroup(tagArray[1]);
                if (group != null)
                {
                    if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                    {
                        SetViewModeGroup(ViewMode.Edit);

                        groupEditCtl.Clear();
                        groupEditCtl.InitCaptionsAndColor(
                            Globals.Lang.GetMsg("msg_GroupEdit", new string[] { tagArray[1] })    //title
                            , Globals.Lang.GetMsg("msg_Ok")                 //confirm
                            , Globals.Lang.GetMsg("msg_ResetAll")           //reject
                            , Globals.Lang.GetMsg("msg_Cancel")             //title for reset all
                            , Globals.Lang.GetMsg("msg_Reset")              //tooltip for "Reset" button
                            , Globals.Lang.GetMsg("msg_Max")                //tooltip label of Max number of characters
                            , Globals.Lang.GetMsg("msg_Min")                //tooltip label of Min number of characters
                            , Globals.Lang.GetMsg("msg_Characters")         //tooltip nb characters unit
                    , Globals.Lang.GetMsg("msg_ForbiddenCharacters")        //tooltip label of Forbidden sequences of characters
                            , Globals.Lang.GetMsg("msg_True")               //string values for choice boolItems
                            , Globals.Lang.GetMsg("msg_False")              //string values for choice boolItems
                            , Color.LightBlue                               //Color for 'GroupEdit'
                        );
                        // The group ID travels through a hidden Int64 item limited to
                        // 1..Int64.MaxValue, because GroupEditCtl_EditDone looks the group up by
                        // ID when saving, so a rename still finds the original group.
                        groupEditCtl.addInt64Item("ID", "ID", "", group.ID, 1, Int64.MaxValue);
                        groupEditCtl.VisibleaItemCtlSet("ID", false);
                        groupEditCtl.addStringItem("groupName"
                            , Globals.Lang.GetMsg("msg_Group"), Globals.Lang.GetMsg("msg_GroupTooltip")
                            , group.Name, 50, @"<>/\,;""");
                        // The Administrators group can have its description edited but never its
                        // name.
                        groupEditCtl.EnabledaItemCtlSet("groupName", group.Name != "Administrators");
                        // No baseGroup item is added here, and the title differs from
                        // msg_GroupAdd, so GroupEditCtl_EditDone treats the result as an edit.
                        groupEditCtl.addStringItem("groupDescription"
                            , Globals.Lang.GetMsg("msg_Description"), Globals.Lang.GetMsg("msg_Description")
                            , group.Description, 50, @"<>/\,;""");
                        groupEditCtl.ShowItems();
                        groupEditCtl.Focus();
                    }
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: userRemove where tagArray[1] != GroupName", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
        //Called by the EditCtl defined in TabGroup = groupEditCtl
        private void GroupEditCtl_EditDone(syreTix.EditCtl sender, bool Cancel)
        {
            // Cancel being true only leaves edit mode, through the else branch at the end.
            if (!Cancel)
            {
                // Add and edit are told apart by comparing the editor title with the localized
                // msg_GroupAdd text set in GroupAdd; the edit title is built from msg_GroupEdit
                // and the group name instead.
                bool groupAdd = sender.Title == Globals.Lang.GetMsg("msg_GroupAdd");
                bool ok = true;
                int groupID = 0;
                string groupName = sender.Items["groupName"].Value.ToString();
                string groupDescription = sender.Items["groupDescription"].Value.ToString();
                string groupTitle = "";
                string baseGroupName = "";
                if (groupAdd)
                {
                    // Only the add form has a baseGroup item; an empty value means no rights are
                    // copied.
                    baseGroupName = sender.Items["baseGroup"].Value.ToString();
                    groupTitle = Globals.Lang.GetMsg("msg_GroupAdd");
                }
                else
                {
                    // The hidden ID is parsed as an int; any failure is swallowed and leaves
                    // groupID at 0.
                    try { groupID = int.Parse(sender.Items["ID"].Value.ToString()); }
                    catch { }
                }
                // ok is cleared by each failed check, so every later block is skipped once one
                // check fails, and the editor keeps its contents for correction.
                if (ok)
                {
                    if(groupName == null || groupName == "")
						{
                        System.Windows.Forms.MessageBox.Show(sender.Items["groupName"].Caption + " = \"\""
                            , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        ok = false;
					}
				}
				if (ok)
				{
					if (groupAdd)
                    {
                        // For an add the name must not already belong to a group.
                        if (UserManager.GetGroup(groupName) != null)
                        {
                            System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_Group")
                            + " " + groupName + " " + Globals.Lang.GetMsg("msg_AllreadyExists") + "."
                            , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
						ok = false;
                    }
                }
				else
				{
						// For an edit the group is looked up again by ID, because it may have been
						// removed since the editor opened.
						UserGroup group = UserManager.GetGroup(groupID);

                        // security check : does group still exist ?
						if (group == null)
						{
						System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_Group")
							+ " ID " + groupID.ToString() + " = null."
							, groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
						ok = false;
					}						
						else if (group.Name != groupName && UserManager.GetGroup(groupName) != null)
						{
                        // A rename is rejected when another group already uses the new name;
                        // keeping the same name passes this check.
                        System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_Group")
                            + " " + groupName + " " + Globals.Lang.GetMsg("msg_AllreadyExists") + "."
                            , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        ok = false;
                    }
                }
				}
                if (ok)
                {
                    if (groupAdd)
                    {
					// AddUserGroup only creates the group with its name and description; rights
					// are copied afterwards.
					if (UserManager.AddUserGroup(groupName, groupDescription))
					{
						// Back in view mode all three tab pages exist again, which is needed
						// before the groups page is selected at index 1 below.
						SetViewModeGroup(ViewMode.View);

                        // initialize the group Rights based on the base group chosen
                        if (baseGroupName != "")
                        {
                            // Both groups are fetched by name after the add, because the new
                            // group's ID is needed for ChangeGroupRight.
                            UserGroup newGroup = UserManager.GetGroup(groupName);
                            UserGroup baseGroup = UserManager.GetGroup(baseGroupName);
                            string fctToolTipText = "";
                            // get all the Rights of the base Group, and store them into the new Group
                            Dictionary<string, UserGroupFeature> baseRights = UserManager.GetUserGroupFeaturesForGroup(baseGroup);
                            foreach (KeyValuePair<string, UserGroupFeature> fct in baseRights)
                            {
                                if (!UserManager.ChangeGroupRight(newGroup.ID, fct.Value,
                                        UserManager.GroupRightForFeature(baseGroup, fct.Value.Feature, out fctToolTipText)
                                        , fctToolTipText))
                                {
                                    System.Windows.Forms.MessageBox.Show(newGroup.Name + " not added to right " + fct.Value.Feature
                                    , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                                }
                            }
                        }

						// Index 1 is the groups page in view mode; ShowGroupManagementPage then
						// reloads ListViewGroups.
						tabControlUserGroupFeature.SelectedIndex = 1;
						ShowGroupManagementPage();
						// The saved group's row is found by its text and selected, and the loop
						// stops at the first match.
						for (int i = 0; i < this.ListViewGroups.Items.Count; i++)
						{
							if (ListViewGroups.Items[i].Text == groupName)
							{
								ListViewGroups.Items[i].Selected = true;
								break;
							}
							}
						}
						else
						{
							System.Windows.Forms.MessageBox.Show(groupName + " NOT added."
                                , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
							ok = false;
						}
                    }
                    else
                    {
					// UpdateUserGroup writes name and description for the ID read from the hidden
					// item.
					if (UserManager.UpdateUserGroup(groupID, groupName, groupDescription))
						{
						SetViewModeGroup(ViewMode.View);

						tabControlUserGroupFeature.SelectedIndex = 1;
						ShowGroupManagementPage();
						for (int i = 0; i < this.ListViewGroups.Items.Count; i++)
						{
							if (ListViewGroups.Items[i].Text == groupName)
							{
								ListViewGroups.Items[i].Selected = true;
								break;
							}
							}
					}
					else
					{
						System.Windows.Forms.MessageBox.Show(groupName + " NOT modified."
                            , groupTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
						ok = false;
					}
                    }
                    // The editor is cleared only after a successful save; after a failure it stays
                    // in edit mode with the entered values.
                    if (ok)
                    {
                        groupEditCtl.Clear();
                    }
                }
            }
            else
            {
                // Cancel discards the editor and returns to the groups page.
                SetViewModeGroup(ViewMode.View);
                tabControlUserGroupFeature.SelectedIndex = 1;
                groupEditCtl.Clear();
            }
        }
		//Manage all 2 rows tagged with "GroupRemove"
		private void GroupRemove(string[] tagArray)
		{
            // tagArray[1] is the group name; an unknown group ends the method silently.
            if (tagArray.Length >= 2 && !string.IsNullOrEmpty(tagArray[1]))
            {
                UserGroup group;
                group = UserManager.GetGroup(tagArray[1]);
                if (group != null)
                {
					//prepare text of users belonging or not to this group for display in the message-box confirmation
					string userOrUsers = "", usersNames = "", rightsNames = "";
					// An empty usersNames means the group has no members.
					SetGroupUsersMsg(out userOrUsers, out usersNames, group);
                    //prepare the 'removal confirmation' message for the message box
                    bool isMyUser = UserManager.IsUserInGroup(UserManager.LoggedUser, group);
					string confirmMsg = "";
					if (usersNames == "")
					{
						confirmMsg = "(" + Globals.Lang.GetMsg("msg_NoUsersForGroup", new string[1] { tagArray[1] }) + ")";
					}
					else
					{
						confirmMsg = "(" + userOrUsers + " " + usersNames + ")";
					}
                    //prepare text of rights belonging or not to this group for display in the message-box confirmation
                    SetGroupFeaturesMsg(out userOrUsers, out rightsNames, group);
                    confirmMsg += "\n";
                    if (rightsNames == "")
                    {
                        confirmMsg = confirmMsg + "(" + Globals.Lang.GetMsg("msg_NoFeatureForGroup", new string[1] { tagArray[1] }) + ")";
                    }
                    else
                    {
                        confirmMsg = confirmMsg + "(" + userOrUsers + " " + rightsNames + ")";
                    }
                    // The rights warning appears only when the group both has members and grants
                    // rights.
                    if (usersNames != "" && rightsNames != "")
                    {
						confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights");
					}
                    if (isMyUser)
					{
						confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullConcernsOwnUser");
					}
					string confirmtitle = Globals.Lang.GetMsg("msg_ConfirmGroupRemoveTitle");
					string confirmtext = Globals.Lang.GetMsg("msg_ConfirmGroupRemove", new string[3] { tagArray[1], confirmMsg, "\n\n" });

					// The Administrators group can never be removed; only the first line of the
					// confirmation is shown, as in UserRemove.
					if (tagArray[1] == "Administrators")
					{
						confirmtext = confirmtext.Split("\n\n".ToCharArray())[0];
						System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ForbiddenTo", new string[1] { confirmtext }),
							confirmtitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
					}
					else if (myUserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight",
						UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, confirmtitle, confirmtext))
					{
                        // if the user loggued will have his rights changed, then redisplay it
						bool redisplayUser = UserManager.IsUserInGroup(UserManager.LoggedUser, group);
						bool dataBaseChanged = false;
						// redisplayUser is evaluated before RemoveGroup while the group still
						// exists, so the logged-user display can be refreshed once the group is
						// gone.
						if (UserManager.RemoveGroup(group, out dataBaseChanged))
						{
							if (dataBaseChanged)
							{
								someRightsChanged = true;
								ShowGroupManagementPage();
                                if (redisplayUser)
                                {
                                    ShowLoggedUser();
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: groupRemove where tagArray[1] is not defined !", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        //Manage all 5 rows tagged with "UsrGrpAdd"
        private void UserAddToGroup(string[] tagArray)
        {
            // tagArray[1] is the user name and tagArray[2] the group to join.
            if (tagArray.Length >= 3 && !string.IsNullOrEmpty(tagArray[1]) && !string.IsNullOrEmpty(tagArray[2]))
            {
                InternalUser user;
                user = UserManager.GetUser(tagArray[1]);
                UserGroup group = UserManager.GetGroup(tagArray[2]);
                bool isMyUser = UserManager.LoggedUser.Equals(user);
				// GetMsgUserRights with a group name as second argument lists the rights the user
				// would have after joining, so the confirmation shows current and resulting rights
				// side by side.
				string oldRights = "\n" + GetMsgUserRights(user);
                string newRights = "\n" + GetMsgUserRights(user, tagArray[2], "");
                string confirmMsg = newRights + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights");
				if (isMyUser)
				{
					confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullConcernsOwnUser");
				}
                string confirmtitle = Globals.Lang.GetMsg("msg_ConfirmUserAddToGroupTitle");
                // The five format arguments are user, group, current rights, the new-rights text
                // with its warnings, and the paragraph separator.
                string confirmtext = Globals.Lang.GetMsg("msg_ConfirmUserAddToGroup"
                        , new string[5] { tagArray[1], tagArray[2], oldRights, confirmMsg, "\n\n" });

				// Adding to a group has no forbidden case; the password-confirmed right check
				// alone decides.
				if (myUserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight",
					UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, confirmtitle, confirmtext))
				{
					bool dataBaseChanged = false;
					if (UserManager.AddUserToGroup(user, group, out dataBaseChanged))
					{
						if (dataBaseChanged)
						{
							this.someRightsChanged = true;
							// Only the page now shown is refreshed: the tooltip of its selected
							// row is rewritten and its selection handler re-run with null
							// arguments to rebuild the detail lists.
							switch (this.tabControlUserGroupFeature.SelectedIndex)
                            {
                                case 0: //Users
									try
									{
										// SelectedItems[0] throws when nothing is selected; the
										// empty catch then skips the tooltip update, but the
										// handler below still runs.
										ListViewItem tempItem = this.listViewUsers.SelectedItems[0];
										if (tempItem != null && tempItem.Text == user.Utilisateur)
                                        {
											string userOrUsers = "";
											string groupOrGroups = "";
											SetUserGroupsMsg(out userOrUsers, out groupOrGroups, user);
											tempItem.ToolTipText = userOrUsers + " " + groupOrGroups;
										}
									}
									catch { }
                                    
                                    ListViewUsers_SelectedIndexChanged(null, null);
                                    break;
                                case 1: //Groups
                                    try
                                    {
										ListViewItem tempItem = this.ListViewGroups.SelectedItems[0];
										if (tempItem != null && tempItem.Text == group.Name)
										{
											string userOrUsers = "";
											string groupOrGroups = "";
											SetGroupUsersMsg(out userOrUsers, out groupOrGroups, group);
											tempItem.ToolTipText = userOrUsers + " " + groupOrGroups;
                                        }
                                    }
                                    catch { }
                                    ListViewGroups_SelectedIndexChanged(null, null);
                                    break;
                            }
							// Comparing with the logged user's name decides whether the
							// logged-user display must show the new rights.
							if (tagArray[1] == this.myUserLogin.LoggedUserName)
							{
								this.ShowLoggedUser();
							}
						}
					}
				}
			}
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: groupAdd where tagArray[1] or tagArray[2] are not defined !", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
        //Manage all 5 rows tagged with "UsrGrpRemove"
        private void UserRemoveFromGroup(string[] tagArray)
		{
            // Same layout as UserAddToGroup, with tagArray[2] naming the group to leave.
            if (tagArray.Length >= 3 && !string.IsNullOrEmpty(tagArray[1]) && !string.IsNullOrEmpty(tagArray[2]))
            {
                InternalUser user;
                user = UserManager.GetUser(tagArray[1]);
                UserGroup group = UserManager.GetGroup(tagArray[2]);
                bool isMyUser = UserManager.LoggedUser.Equals(user);
				string oldRights = "\n" + GetMsgUserRights(user);
                // An empty second and filled third argument ask GetMsgUserRights for the rights
                // left after leaving the group.
                string newRights = "\n" + GetMsgUserRights(user, "", tagArray[2]);
                string confirmMsg = newRights + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights");
				if (isMyUser)
				{
					confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullConcernsOwnUser");
				}
                string confirmtitle = Globals.Lang.GetMsg("msg_ConfirmUserRemoveFromGroupTitle");
                string confirmtext = Globals.Lang.GetMsg("msg_ConfirmUserRemoveFromGroup"
                        , new string[5] { tagArray[1], tagArray[2], oldRights, confirmMsg, "\n\n" });

				// Only the pair admin and Administrators is refused; admin may leave other groups,
				// and other users may leave Administrators.
				if (tagArray[1] == "admin" && tagArray[2] == "Administrators")
				{
					confirmtext = confirmtext.Split("\n\n".ToCharArray())[0];
					System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ForbiddenTo", new string[1] { confirmtext }),
						confirmtitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				else if (myUserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight",
					UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, confirmtitle, confirmtext))
				{
					bool dataBaseChanged = false;
					if (UserManager.RemoveUserFromGroup(user, group, out dataBaseChanged))
					{
						if (dataBaseChanged)
						{
							this.someRightsChanged = true;
							// The refresh follows the same per-page rules as in UserAddToGroup.
							switch (this.tabControlUserGroupFeature.SelectedIndex)
							{
								case 0: //Users
									try
									{
										ListViewItem tempItem = this.listViewUsers.SelectedItems[0];
										if (tempItem != null && tempItem.Text == user.Utilisateur)
										{
											string userOrUsers = "";
											string groupOrGroups = "";
											SetUserGroupsMsg(out userOrUsers, out groupOrGroups, user);
											tempItem.ToolTipText = userOrUsers + " " + groupOrGroups;
										}
									}
									catch { }

									ListViewUsers_SelectedIndexChanged(null, null);
									break;
								case 1: //Groups
									try
									{
										ListViewItem tempItem = this.ListViewGroups.SelectedItems[0];
										if (tempItem != null && tempItem.Text == group.Name)
										{
											string userOrUsers = "";
											string groupOrGroups = "";
											SetGroupUsersMsg(out userOrUsers, out groupOrGroups, group);
											tempItem.ToolTipText = userOrUsers + " " + groupOrGroups;
										}
									}
									catch { }
									ListViewGroups_SelectedIndexChanged(null, null);
									break;
							}
							if (tagArray[1] == this.myUserLogin.LoggedUserName)
							{
								this.ShowLoggedUser();
							}
						}
					}
				}
			}
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: groupAdd where tagArray[1] != UserName or tagArray[2] != GroupName", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

		// Switch the users tab page between view mode and edit mode
		private void SetViewModeUser(ViewMode viewMode)
		{
			// Only one editor is open at a time, so entering user edit mode first closes the group
			// editor. That call restores the menu state, so the value saved next is the one from
			// before any editing.
			if (viewMode == ViewMode.Edit)
			{
				if (viewModeGroup == ViewMode.Edit)
				{
					SetViewModeGroup(ViewMode.View);
				}
				this.menuStrip1EnabledBeforeEditting = this.menuStrip1.Enabled;
				this.menuStrip1.Enabled = false;
				// The group management panel is forced visible while a user is edited and set back
				// to groupManageVisible on leaving edit mode.
				this.panelGroupManage.Visible = true;
			}
			else
			{
				this.menuStrip1.Enabled = this.menuStrip1EnabledBeforeEditting;
				this.panelGroupManage.Visible = this.groupManageVisible;
			}
			// The pages are rebuilt before viewModeUser is updated, so the stored mode changes
			// only after the layout matches it.
			SetTabpageGroupOrUsersModeViewOrEdit(viewMode, this.tabPageUsers, this.splitContainerUsers, this.userEditCtl);


			viewModeUser = viewMode;
		}

		// Switch the groups tab page between view mode and edit mode
		private void SetViewModeGroup(ViewMode viewMode)
        {
			// Mirror of SetViewModeUser for the groups page, without the panel handling.
			if (viewMode == ViewMode.Edit)
			{
				if (viewModeUser == ViewMode.Edit)
				{
					SetViewModeUser(ViewMode.View);
				}
				this.menuStrip1EnabledBeforeEditting = this.menuStrip1.Enabled;
				this.menuStrip1.Enabled = false;
			}
			else
			{
				this.menuStrip1.Enabled = this.menuStrip1EnabledBeforeEditting;
			}
			SetTabpageGroupOrUsersModeViewOrEdit(viewMode, this.tabPageGroups, this.splitContainerGroups, this.groupEditCtl);

			viewModeGroup = viewMode;
		}

		/// <summary>
		/// Rebuilds the pages of tabControlUserGroupFeature for the mode and swaps which of the two
		/// controls fills the page: in view mode all three pages return and the normal control
		/// fills; in edit mode only the given page remains, filled by the editor.
		/// </summary>
		private void SetTabpageGroupOrUsersModeViewOrEdit(ViewMode viewMode, TabPage tabPageToShowInEditMode,
			Control ctrDockFillNormalMode, Control ctrDockFillEditMode)
        {
			// settingViewMode is true only while the pages are removed and re-added.
			this.settingViewMode = true;
			// Layout of the page is suspended during the swap and resumed with a forced layout at
			// the end.
			tabPageToShowInEditMode.SuspendLayout();
			// All pages are removed and then re-added in a fixed order, so indexes 0, 1 and 2
			// always mean users, groups and features in view mode.
			// Focus leaves the pages first: under Mono, removing the page that holds it moves it to
			// the emptied tab control, which then fails on its selected page.
			this.tabControlUserGroupFeature.Focus();
			// Pages are removed one at a time from index 0 until the control is empty.
			while(this.tabControlUserGroupFeature.TabCount > 0)
            {
				this.tabControlUserGroupFeature.TabPages.Remove(this.tabControlUserGroupFeature.TabPages[0]);
			}

			switch (viewMode)
			{
				case ViewMode.View:
					this.tabControlUserGroupFeature.TabPages.Insert(0, this.tabPageUsers);
					this.tabControlUserGroupFeature.TabPages.Insert(1, this.tabPageGroups);
					this.tabControlUserGroupFeature.TabPages.Insert(2, this.tabPageFeatures);
					// The hidden control is undocked as well as hidden, so only one control fills
					// the page.
					ctrDockFillEditMode.Dock = DockStyle.None;
					ctrDockFillEditMode.Visible = false;
					ctrDockFillNormalMode.Dock = DockStyle.Fill;
					ctrDockFillNormalMode.Visible = true;
					break;
				case ViewMode.Edit:
					// In edit mode the edited page sits alone at index 0, so the SelectedIndex
					// values used in view mode do not apply while editing.
					this.tabControlUserGroupFeature.TabPages.Insert(0, tabPageToShowInEditMode);
					ctrDockFillEditMode.Dock = DockStyle.Fill;
					ctrDockFillEditMode.Visible = true;
					ctrDockFillNormalMode.Dock = DockStyle.None;
					ctrDockFillNormalMode.Visible = false;
					break;
			}
			tabPageToShowInEditMode.ResumeLayout(true);
			this.settingViewMode = false;

		}
        /// <summary>
        /// Expects tagArray to hold the command name, the new right mask, the feature key and the
        /// group name, in that order.
        /// </summary>
        private void ChangeRight(string[] tagArray)
        {
            string command = "";
            if (tagArray.Length > 0)
				{
                command = tagArray[0];
				}
            // A wrong command name shows the implementation error box; the right name with a
            // length other than four does nothing.
            if (command == COMMAND_TYPE_CHANGE_RIGHT)
            {
                if(tagArray.Length == 4)
                {
                    //defs
                    int newRightMask = int.Parse(tagArray[1]);
                    // tagArray[1] must parse as an int, since int.Parse above throws otherwise;
                    // feature and group are looked up by name.
                    string feature = tagArray[2];
                    string groupName = tagArray[3];
                    UserGroupFeature fct = null;
                    string oldRightMaskToolTipText = "";
					// noRightIndex is the mask whose missing description falls back to
					// FeatureRightDescription_0: -1 for DncRight and MdeRight, 0 for every other
					// feature.
					int noRightIndex = feature.Equals("DncRight") || feature.Equals("MdeRight")? -1:0;
                    try
                    {
						// A failed feature lookup is swallowed and leaves fct null, which ends the
						// method below without a message.
						fct =UserManager.FeatureList[feature];
                    }
                    catch{ }
                    UserGroup group = UserManager.GetGroup(groupName);
					bool isMyUser = UserManager.IsUserInGroup(UserManager.LoggedUser, group);

					if (fct != null && group != null)
                    {
                        int oldRightMask = UserManager.GroupRightForFeature(group, feature,
                            out oldRightMaskToolTipText);
						// Choosing the mask the group already has does nothing.
						if (newRightMask != oldRightMask)
						{

							Dictionary<int, string> rightMaskToolTipList =
								UserManager.GetUserGroupFeatureRightsWithDescription(fct.Feature);
							string newRightMaskToolTipText = "", oldRightMaskText = "";
							// Descriptions come from the feature's mask list; an unlisted mask
							// gets the no-right text only when it equals noRightIndex, otherwise
							// an empty description.
							if (rightMaskToolTipList.ContainsKey(newRightMask))
							{
								newRightMaskToolTipText = rightMaskToolTipList[newRightMask];
							}
							else
							{
								if (newRightMask == noRightIndex)
								{
									newRightMaskToolTipText = Globals.Lang.GetMsg("FeatureRightDescription_0");
								}
							}
							if (rightMaskToolTipList.ContainsKey(oldRightMask))
							{
								oldRightMaskText = rightMaskToolTipList[oldRightMask];
							}
							else
							{
								if (oldRightMask == noRightIndex)
								{
									oldRightMaskText = Globals.Lang.GetMsg("FeatureRightDescription_0");
								}
							}
							// Each text is prefixed with its number: mask 3 described as X gives
							// "3 X"; an unlisted mask 0 gives "0 " plus the no-right text for an
							// ordinary feature, but only "0 " for DncRight.
							newRightMaskToolTipText = newRightMask.ToString() + " " + newRightMaskToolTipText;
							oldRightMaskText = oldRightMask.ToString() + " " + oldRightMaskText;
							string userOrUsers = "";
							string groupOrGroups = "";
							SetGroupUsersMsg(out userOrUsers, out groupOrGroups, group);
							string confirmMsg = "";
							// The members text is built as in GroupRemove and appended to the
							// new-right text, which the confirmation template receives as its
							// fourth argument.
							if (groupOrGroups == "")
							{
								confirmMsg = "(" + Globals.Lang.GetMsg("msg_NoUsersForGroup", new string[1] { group.Name }) + ")";
							}
							else
							{
								confirmMsg = "(" + userOrUsers + " " + groupOrGroups + ")";
							}
							if (groupOrGroups != "")
							{
								confirmMsg = confirmMsg + "\n\n" + Globals.Lang.GetMsg("msg_CarefullChangeRights");
							}
							if (confirmMsg != "")
							{
								newRightMaskToolTipText = newRightMaskToolTipText + "\n\n" + confirmMsg;
							}
							if (isMyUser)
							{
								newRightMaskToolTipText = newRightMaskToolTipText + "\n\n" + Globals.Lang.GetMsg("msg_CarefullConcernsOwnUser");
							}
							string confirmtitle = Globals.Lang.GetMsg("msg_ConfirmGroupRightChangeTitle");
							string confirmtext = Globals.Lang.GetMsg("msg_ConfirmGroupRightChange"
								, new string[5] { group.Name, fct.Description + " (" + fct.Feature + ")"
									, oldRightMaskText, newRightMaskToolTipText, "\n\n" });

							// The rights of Administrators can never be changed here; only the
							// first line of the confirmation is shown.
							if (groupName == "Administrators")
							{
								confirmtext = confirmtext.Split("\n\n".ToCharArray())[0];
								System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ForbiddenTo", new string[1] { confirmtext }),
									confirmtitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
							}
							else if (myUserLogin.HasRightForFeatureWithPasswordConfirm("UsrRight",
								UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL, confirmtitle, confirmtext))
							{
								// The old tooltip text from GroupRightForFeature is passed along
								// with the new mask.
								if (UserManager.ChangeGroupRight(group.ID, fct, newRightMask, oldRightMaskToolTipText))
								{
									this.someRightsChanged = true;
									ListView LVselected = null;
									// On the groups page (1) a positive mask opens the sub-tab
									// listing the group's features, any other mask the one listing
									// features not for the group; the rights page (2) does the
									// same with groups. Any other index reselects nothing.
									switch (this.tabControlUserGroupFeature.SelectedIndex)
									{
										case 1: //Groups
											ListViewGroups_SelectedIndexChanged(null, null);
											LVselected = null;
											
											if (newRightMask > 0)
											{
												this.tabControlRightsForGroup.SelectedIndex = 0;
												LVselected = this.listViewFeaturesForGroup;
											}
											else
											{
												this.tabControlRightsForGroup.SelectedIndex = 1;
												LVselected = this.listViewFeaturesNotForGroup;
											}
											if (LVselected != null)
											{
												// The row is found by its first-column text, then
												// selected and scrolled to the top of the list.
												int itemIndex = GetListViewIndexForItem(fct.Feature, LVselected);
												if (itemIndex >= 0)
												{
													LVselected.Items[itemIndex].Selected = true;
													LVselected.TopItem = LVselected.Items[itemIndex];
												}
											}
											break;
										case 2: //Rights
											// The handler receives listViewFeatures as sender
											// here, unlike the null used for the groups page.
											ListViewFeatures_SelectedIndexChanged(listViewFeatures, null);
											LVselected = null;
											if (newRightMask > 0)
											{
												this.tabControlRightsForFeature.SelectedIndex = 0;
												LVselected = this.listViewGroupsForFeature;
											}
											else
											{
												this.tabControlRightsForFeature.SelectedIndex = 1;
												LVselected = this.listViewGroupsNotForFeature;
											}
											if (LVselected != null)
											{
												int itemIndex = GetListViewIndexForItem(group.Name, LVselected);
												if (itemIndex >= 0)
												{
													LVselected.Items[itemIndex].Selected = true;
													LVselected.TopItem = LVselected.Items[itemIndex];
												}
											}
											break;
										default:
											break;
									}
									// Membership is checked again after the change to decide
									// whether the logged-user display needs the new rights.
									if (UserManager.IsUserInGroup(UserManager.LoggedUser, group))
									{
										ShowLoggedUser();
									}
								}
							}
						}
                    }
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Wrong function call: changeRight where tagArray[0] != ChangeRight", "PRILEVEL Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }
		//Sub function of 'ChangeRight' : used to resync selection of the item in the list
		// because if the item is clicked while already highlighted in a 'SelectedIndexChanged' event,
		// then the item isn't properly selected due to the item not being highlighted again
		private int GetListViewIndexForItem(string firstItemContent, ListView lv)
        {
			// Linear search comparing each row's Text, its first column, by exact string equality;
			// returns the index of the first match. Example: rows A, B, C searched for B give 1; a
			// null list or no match gives -1.
			int i = -1;
			if (lv != null)
            {
				foreach (ListViewItem item in lv.Items)
				{
					i++;
					if (item.Text == firstItemContent)
					{
						return i;
					}
				}
			}
			return -1;
        }

		//Update the visible ListView Lists below depending on the chosen tabpage.

		private void TabControlRightsForGroup_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Each sub-tab re-runs its list's selection handler with null arguments to refresh
			// what depends on it; indexes 0, 1 and 3 have a handler here and any other index does
			// nothing.
			switch (this.tabControlRightsForGroup.SelectedIndex)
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
                default:
                    break;
            }
		}

        private void TabControlRightsForFeature_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Indexes 0 and 1 re-run the selection handlers of listViewGroupsForFeature and
            // listViewGroupsNotForFeature with null arguments; other indexes do nothing.
            switch (this.tabControlRightsForFeature.SelectedIndex)
            {
                case 0:
                    ListViewGroupsForFeature_SelectedIndexChanged(null, null);
                    break;
                case 1:
                    ListViewGroupsNotForFeature_SelectedIndexChanged(null, null);
                    break;
                default:
                    break;
            }
        }
    }
}
