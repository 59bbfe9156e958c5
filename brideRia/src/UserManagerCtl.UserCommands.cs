/*
 * Builds the right-click menu for the user manager's left-hand lists (users, groups, features) and
 * carries out the command picked from it. PrepareContextMenuStripListViewLeft rebuilds the menu
 * for the list it is given. It adds only the entries that the logged-in user's UsrRight level and
 * the current selection allow. Each entry's command and arguments are packed into its Tag string,
 * joined by TAG_NEXT_ELEMENT. ContextMenuDroitItem_Click splits that Tag back into an array and
 * dispatches on its first element to the report, add, edit, membership and right-change handlers.
 * Adding or editing a user fills the shared userEditCtl, and UserEditCtl_EditDone later checks and
 * applies the values it hands back.
 */
namespace brideRia
{
    using syreTix;
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.IO;
    using System.Windows.Forms;

    internal partial class UserManagerCtl : UserControl
    {
        /// <summary>
        /// Called with the list that was right-clicked, and the strip is rebuilt from scratch each
        /// time so its entries follow the current selection and rights. The users list gets user
        /// and membership entries. The groups list gets group and membership entries and then
        /// right-change entries. The features list gets only right-change entries. All three can
        /// get the report entries. Every entry shares one click handler, and what it does is
        /// carried entirely by its Tag.
        /// </summary>
        private void PrepareContextMenuStripListViewLeft(ListView listViewLeft)
        {
            string strDroit = "";

            // Items are only ever appended below, so without this clear the entries from earlier
            // openings would pile up in the strip.
            this.contextMenuStripListViewLeft.Items.Clear();

            if (listViewLeft == this.listViewUsers)
            {
                // Column 0 of the first selected row holds the user name. With no selection it is
                // empty, and that suppresses every entry that targets a specific user.
                string strSelectedUser = listViewLeft.SelectedItems.Count > 0 ? listViewLeft.SelectedItems[0].SubItems[0].Text : string.Empty;

                // The "User" parent is attached at the end only if something was put into it, so a
                // user with no matching rights sees no empty submenu.
                ToolStripMenuItem trsMnuUser = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_User")));
                if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                {
                    ToolStripItem itemUserAdd = trsMnuUser.DropDownItems.Add((Globals.Lang.GetMsg("msg_UserAdd")));
                    itemUserAdd.Tag = COMMAND_TYPE_USER_ADD;
                    itemUserAdd.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                }
                if (strSelectedUser != "")
                {
                    if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                    {
                        ToolStripItem itemUserRemove = trsMnuUser.DropDownItems.Add((Globals.Lang.GetMsg("msg_UserRemove", new string[] { strSelectedUser })));
                        // Single-target tags are command, separator, name; after splitting in
                        // ContextMenuDroitItem_Click the name sits at index 1 of the array the
                        // handler receives.
                        itemUserRemove.Tag = COMMAND_TYPE_USER_REMOVE + TAG_NEXT_ELEMENT + strSelectedUser;
                        itemUserRemove.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                    }
                    // Together with the inner check, the edit entry appears only when users are
                    // not AD and either the row is the logged-in user or the caller has the full
                    // UsrRight level. Example: with AD users no one sees it; with local users,
                    // someone without the full right sees it only on their own row.
                    if ((strSelectedUser == myUserLogin.LoggedUserName) || ((brideRia.Globals.AppParams.ICAMUsersVar != brideRia.Enumerations.UserType.AD) && myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL)))
                    {
                        if (brideRia.Globals.AppParams.ICAMUsersVar != brideRia.Enumerations.UserType.AD)
                        {
                            ToolStripItem itemUserEdit = trsMnuUser.DropDownItems.Add((Globals.Lang.GetMsg("msg_UserEdit", new string[] { strSelectedUser })));
                            itemUserEdit.Tag = COMMAND_TYPE_USER_EDIT + TAG_NEXT_ELEMENT + strSelectedUser;
                            itemUserEdit.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                        }
                    }
                }
                if (trsMnuUser.DropDownItems.Count > 0)
                {
                    this.contextMenuStripListViewLeft.Items.Add(trsMnuUser);
                }

                // Membership submenus need both the full right and a selected user. The add list
                // holds only groups the user is not in, and the remove list only groups the user
                // is already in, so every entry changes something.
                if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL) && strSelectedUser != "")
                {
                    //Add group for user
                    ToolStripMenuItem trsMnuUserGroup = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_AddGroupForUser", new string[] { strSelectedUser })));

                    foreach (KeyValuePair<string, UserGroup> enumUserGroup in brideRia.UserManager.GetGroupsNotForUser(brideRia.UserManager.GetUser(strSelectedUser)))
                    {
                        ToolStripItem itemUserGroup = trsMnuUserGroup.DropDownItems.Add((Globals.Lang.GetMsg("msg_Group") + " " + enumUserGroup.Value.Name));
                        // Tag layout is command, user, group; the handler reads the user at index
                        // 1 and the group at index 2.
                        itemUserGroup.Tag = COMMAND_TYPE_USER_ADD_TO_GROUP +
                                                TAG_NEXT_ELEMENT +
                                                strSelectedUser +
                                                TAG_NEXT_ELEMENT +
                                                enumUserGroup.Value.Name;
                        itemUserGroup.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                    }
                    // Like the other submenus, this one is attached only when it has entries, so a
                    // user already in every group gets no "add to group" menu.
                    if (trsMnuUserGroup.DropDownItems.Count > 0)
                    {
                        this.contextMenuStripListViewLeft.Items.Add(trsMnuUserGroup);
                    }

                    //Remove group for user
                    ToolStripMenuItem trsMnuUserGroupRemove = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_RemoveGroupForUser", new string[] { strSelectedUser })));
                    foreach (KeyValuePair<string, UserGroup> kvpUserGroup in brideRia.UserManager.GetGroupsForUser(brideRia.UserManager.GetUser(strSelectedUser)))
                    {
                        ToolStripItem itemUserGroupRemove = trsMnuUserGroupRemove.DropDownItems.Add((Globals.Lang.GetMsg("msg_Group") + " " + kvpUserGroup.Value.Name));
                        itemUserGroupRemove.Tag = COMMAND_TYPE_USER_REMOVE_FROM_GROUP +
                                                    TAG_NEXT_ELEMENT +
                                                    strSelectedUser +
                                                    TAG_NEXT_ELEMENT +
                                                    kvpUserGroup.Value.Name;
                        itemUserGroupRemove.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                    }
                    if (trsMnuUserGroupRemove.DropDownItems.Count > 0)
                    {
                        this.contextMenuStripListViewLeft.Items.Add(trsMnuUserGroupRemove);
                    }

                }
            }

            if (listViewLeft == this.ListViewGroups)
            {
                // Same selection rule as for users: column 0 of the first selected row, or empty
                // when nothing is selected.
                string strSelectedGroup = listViewLeft.SelectedItems.Count > 0 ? listViewLeft.SelectedItems[0].SubItems[0].Text : string.Empty;

                // On the groups list every group entry needs the full right. "Add group" is always
                // offered, while remove and edit need a selected group.
                if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                {
                    ToolStripMenuItem trsMnuGroup = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_Group")));
                    ToolStripItem itemGroupAdd = trsMnuGroup.DropDownItems.Add((Globals.Lang.GetMsg("msg_GroupAdd")));
                    itemGroupAdd.Tag = COMMAND_TYPE_GROUP_ADD;
                    itemGroupAdd.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                    if (strSelectedGroup != "")
                    {
                        ToolStripItem itemGroupRemove = trsMnuGroup.DropDownItems.Add((Globals.Lang.GetMsg("msg_GroupRemove", new string[] { strSelectedGroup })));
                        // Tag is command and group name, so GroupRemove and GroupEdit read the
                        // group at index 1.
                        itemGroupRemove.Tag = COMMAND_TYPE_GROUP_REMOVE + TAG_NEXT_ELEMENT + strSelectedGroup;
                        itemGroupRemove.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                        ToolStripItem itemGroupEdit = trsMnuGroup.DropDownItems.Add((Globals.Lang.GetMsg("msg_GroupEdit", new string[] { strSelectedGroup })));
                        itemGroupEdit.Tag = COMMAND_TYPE_GROUP_EDIT + TAG_NEXT_ELEMENT + strSelectedGroup;
                        itemGroupEdit.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                    }
                    if (trsMnuGroup.DropDownItems.Count > 0)
                    {
                        this.contextMenuStripListViewLeft.Items.Add(trsMnuGroup);
                    }
                    // Membership entries from the group side appear only for a selected group, and
                    // only for users who are respectively outside or inside it.
                    if (strSelectedGroup != "")
                    {
                        //Add user for group
                        ToolStripMenuItem trsMnuGroupUser = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_AddUserForGroup", new string[] { strSelectedGroup })));
                        foreach (KeyValuePair<string, InternalUser> enumUserGroup in brideRia.UserManager.GetUsersNotForGroup(brideRia.UserManager.GetGroup(strSelectedGroup)))
                        {
                            ToolStripItem itemar = trsMnuGroupUser.DropDownItems.Add((Globals.Lang.GetMsg("msg_User") + " " + enumUserGroup.Value.Utilisateur));
                            // The tag keeps the user-then-group order used on the users list, so
                            // UserAddToGroup and UserRemoveFromGroup read the same positions
                            // whichever list built the entry.
                            itemar.Tag = COMMAND_TYPE_USER_ADD_TO_GROUP +
                                        TAG_NEXT_ELEMENT +
                                        enumUserGroup.Value.Utilisateur +
                                        TAG_NEXT_ELEMENT +
                                        strSelectedGroup;
                            itemar.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                        }
                        if (trsMnuGroupUser.DropDownItems.Count > 0)
                        {
                            this.contextMenuStripListViewLeft.Items.Add(trsMnuGroupUser);
                        }

                        //Remove user for group
                        ToolStripMenuItem trsMnuGroupUserRemove = new ToolStripMenuItem((Globals.Lang.GetMsg("msg_RemoveUserForGroup", new string[] { strSelectedGroup })));
                        foreach (KeyValuePair<string, InternalUser> enumUserGroup in brideRia.UserManager.GetUsersForGroup(brideRia.UserManager.GetGroup(strSelectedGroup)))
                        {
                            ToolStripItem itemGroupUserRemove = trsMnuGroupUserRemove.DropDownItems.Add((Globals.Lang.GetMsg("msg_User") + " " + enumUserGroup.Value.Utilisateur));
                            itemGroupUserRemove.Tag = COMMAND_TYPE_USER_REMOVE_FROM_GROUP +
                                                        TAG_NEXT_ELEMENT +
                                                        enumUserGroup.Value.Utilisateur +
                                                        TAG_NEXT_ELEMENT +
                                                        strSelectedGroup;
                            itemGroupUserRemove.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                        }
                        if (trsMnuGroupUserRemove.DropDownItems.Count > 0)
                        {
                            this.contextMenuStripListViewLeft.Items.Add(trsMnuGroupUserRemove);
                        }
                    }
                }
            }

            // Right-change menus: from the groups list there is one submenu per feature for the
            // selected group, and from the features list one submenu per group for the selected
            // feature. Each submenu offers the right values other than that group's current one
            // for the feature.
            if ((listViewLeft == this.ListViewGroups) || (listViewLeft == this.listViewFeatures))
            {
                if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                {
                    int intDroitId_Tmp = 0;
                    int intDroitId = 0;
                    string strDroitDescription = "";
                    if (listViewLeft == this.ListViewGroups)
                    {
                        // The selection is read again here because the earlier variable belongs to
                        // the previous block.
                        string strSelectedGroup = listViewLeft.SelectedItems.Count > 0 ? listViewLeft.SelectedItems[0].SubItems[0].Text : string.Empty;
                        if (!string.IsNullOrEmpty(strSelectedGroup))
                        {
                            foreach (KeyValuePair<string, UserGroupFeature> kvpFeature in brideRia.UserManager.FeatureList)
                            {
                                ToolStripMenuItem trsMnuFeature = new ToolStripMenuItem((Globals.Lang.GetMsg("mnu_ChangeGroupRightForFeature", new string[] { strSelectedGroup, kvpFeature.Value.Feature })));
                                // These submenus are attached before they are filled, so one can
                                // appear with no entries when the described rights hold only the
                                // current value.
                                this.contextMenuStripListViewLeft.Items.Add(trsMnuFeature);

                                // The returned number is the group's current right for the
                                // feature. Each candidate below is compared against it so the
                                // value already in force is not offered.
                                intDroitId_Tmp = brideRia.UserManager.GroupRightForFeature(brideRia.UserManager.GetGroup(strSelectedGroup), kvpFeature.Value.Feature, out strDroit);

                                // DncRight and MdeRight start at -1, and every other feature at 0.
                                // That lowest value is offered first from here, whatever the
                                // description list holds, and is labelled with the
                                // FeatureRightDescription_0 text. Example: a group at 2 for
                                // DncRight gets "-1: …" here, then every described right except 2.
                                int lowestRight = (kvpFeature.Value.Feature.Equals("DncRight") || kvpFeature.Value.Feature.Equals("MdeRight")) ? -1 : 0;
                                if (intDroitId_Tmp != lowestRight)
                                {
                                    intDroitId = lowestRight;
                                    strDroitDescription = Globals.Lang.GetMsg("FeatureRightDescription_0");
                                    ToolStripItem itemRight = trsMnuFeature.DropDownItems.Add(intDroitId.ToString() + ": " + strDroitDescription);
                                    // Right tags are command, right id, feature, group, so
                                    // ChangeRight finds the new value at index 1, the feature at
                                    // index 2 and the group at index 3.
                                    itemRight.Tag = COMMAND_TYPE_CHANGE_RIGHT +
                                                    TAG_NEXT_ELEMENT +
                                                    intDroitId.ToString() +
                                                    TAG_NEXT_ELEMENT +
                                                    kvpFeature.Value.Feature +
                                                    TAG_NEXT_ELEMENT +
                                                    strSelectedGroup;
                                    itemRight.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                                }
                                // Each described right for the feature becomes an entry labelled
                                // "id: description", except the one equal to the group's current
                                // right.
                                foreach (KeyValuePair<int, string> kvpDroitDescription in brideRia.UserManager.GetUserGroupFeatureRightsWithDescription(kvpFeature.Value.Feature))
                                {
                                    intDroitId = kvpDroitDescription.Key;
                                    strDroitDescription = kvpDroitDescription.Value;
                                    if (intDroitId_Tmp != intDroitId)
                                    {
                                        ToolStripItem itemRight = trsMnuFeature.DropDownItems.Add(intDroitId.ToString() + ": " + strDroitDescription);
                                        itemRight.Tag = COMMAND_TYPE_CHANGE_RIGHT +
                                                        TAG_NEXT_ELEMENT +
                                                        intDroitId.ToString() +
                                                        TAG_NEXT_ELEMENT +
                                                        kvpFeature.Value.Feature +
                                                        TAG_NEXT_ELEMENT +
                                                        strSelectedGroup;
                                        itemRight.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                                    }
                                }//end foreach DroitDescription  
                            }//end foreach Droit
                        }//end if group not empty
                    }//end if the listViewLeft = ListViewGroups
                    if (listViewLeft == this.listViewFeatures)
                    {
                        // On the features list, column 0 of the selected row is the feature name,
                        // and it drives a submenu for every group.
                        string strSelectedFeature = listViewLeft.SelectedItems.Count > 0 ? listViewLeft.SelectedItems[0].SubItems[0].Text : string.Empty;
                        if (!string.IsNullOrEmpty(strSelectedFeature))
                        {
                            foreach (KeyValuePair<string, UserGroup> kvpGroup in brideRia.UserManager.GetGroups())
                            {
                                ToolStripMenuItem trsMnuGroup = new ToolStripMenuItem((Globals.Lang.GetMsg("mnu_ChangeGroupRightForFeature", new string[] { strSelectedFeature, kvpGroup.Value.Name })));
                                this.contextMenuStripListViewLeft.Items.Add(trsMnuGroup);

                                // The current right of this particular group, compared below in
                                // the same way as on the groups list.
                                intDroitId_Tmp = brideRia.UserManager.GroupRightForFeature(kvpGroup.Value, strSelectedFeature, out strDroit);
                                // The same lowest-value rule as above, applied to the selected
                                // feature name.
                                int lowestRight = (strSelectedFeature.Equals("DncRight") || strSelectedFeature.Equals("MdeRight")) ? -1 : 0;
                                if (intDroitId_Tmp != lowestRight)
                                {
                                    intDroitId = lowestRight;
                                    strDroitDescription = Globals.Lang.GetMsg("FeatureRightDescription_0");
                                    ToolStripItem itemRight = trsMnuGroup.DropDownItems.Add(intDroitId.ToString() + ": " + strDroitDescription);
                                    // Same positions as the groups-list right tags: right id, then
                                    // feature, then group name, so ChangeRight does not depend on
                                    // which list was used.
                                    itemRight.Tag = COMMAND_TYPE_CHANGE_RIGHT +
                                                    TAG_NEXT_ELEMENT +
                                                    intDroitId.ToString() +
                                                    TAG_NEXT_ELEMENT +
                                                    strSelectedFeature +
                                                    TAG_NEXT_ELEMENT +
                                                    kvpGroup.Value.Name;
                                    itemRight.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                                }
                                foreach (KeyValuePair<int, string> kvpDroitDescription in brideRia.UserManager.GetUserGroupFeatureRightsWithDescription(strSelectedFeature))
                                {
                                    intDroitId = kvpDroitDescription.Key;
                                    strDroitDescription = kvpDroitDescription.Value;
                                    if (intDroitId_Tmp != intDroitId)
                                    {
                                        ToolStripItem itemRight = trsMnuGroup.DropDownItems.Add(intDroitId.ToString() + ": " + strDroitDescription);
                                        itemRight.Tag = COMMAND_TYPE_CHANGE_RIGHT +
                                                        TAG_NEXT_ELEMENT +
                                                        intDroitId.ToString() +
                                                        TAG_NEXT_ELEMENT +
                                                        strSelectedFeature +
                                                        TAG_NEXT_ELEMENT +
                                                        kvpGroup.Value.Name;
                                        itemRight.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                                    }
                                }//end foreach DroitDescription  
                            }//end foreach Group
                        }//end if feature not empty
                    }//end if the listViewLeft = ListViewFeatures
                }
            }

            // reports
            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
            {
                // The report entries sit on the top level rather than in a submenu and carry no
                // arguments. They appear on all three lists for anyone with the full right,
                // whatever is selected.
                ToolStripMenuItem trsMnuReports = new ToolStripMenuItem(Globals.Lang.GetMsg("msg_UserReport"));
                trsMnuReports.Tag = COMMAND_TYPE_USER_REPORT;
                trsMnuReports.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                this.contextMenuStripListViewLeft.Items.Add(trsMnuReports);

                ToolStripMenuItem trsMnuReports2 = new ToolStripMenuItem(Globals.Lang.GetMsg("msg_UserGroupReport"));
                trsMnuReports2.Tag = COMMAND_TYPE_USERGROUP_REPORT;
                trsMnuReports2.Click += new EventHandler(this.ContextMenuDroitItem_Click);
                this.contextMenuStripListViewLeft.Items.Add(trsMnuReports2);
            }

            // PrepareMenu runs only after the strip is complete, so it sees the final set of
            // items.
            this.PrepareMenu();
        }

        /// <summary>
        /// Shared click handler for every entry built above; it recovers the command and its
        /// arguments from the entry's Tag alone.
        /// </summary>
        private void ContextMenuDroitItem_Click(object sender, EventArgs e)
        {
            string strTag = "";
            string strCommandType = "";
            if ((sender is ToolStripItem))
            {
                ToolStripItem trsItem = (ToolStripItem)sender;
                // A sender that is not a ToolStripItem, or an item without a Tag, leaves strTag
                // empty. Split then yields one empty element, and that empty command type is what
                // reaches the switch.
                if (trsItem.Tag != null)
                {
                    strTag = trsItem.Tag.ToString();
                }
            }
            // Each TAG_NEXT_ELEMENT becomes a newline and the string is split on it, giving the
            // positional array laid out where the tags are built. Example: an add-to-group tag for
            // user "bob" and group "ops" becomes [command, "bob", "ops"].
            string[] strTagArray = strTag.Replace(TAG_NEXT_ELEMENT, "\n").Split("\n".ToCharArray());
            // String.Split returns at least one element, so index 0 always exists here.
            if (strTagArray.Length > 0)
            {
                strCommandType = strTagArray[0];
            }
            // Each handler receives the whole array and reads its own positions, while the report
            // and add commands take none. A command type that matches no case does nothing.
            switch (strCommandType)
            {
                case COMMAND_TYPE_USER_REPORT:
                    this.UserReport();
                    break;
                case COMMAND_TYPE_USERGROUP_REPORT:
                    this.UserGroupReport();
                    break;
                case COMMAND_TYPE_USER_ADD:
                    this.UserAdd();
                    break;
                case COMMAND_TYPE_USER_REMOVE:
                    this.UserRemove(strTagArray);
                    break;
                case COMMAND_TYPE_USER_EDIT:
                    this.UserEdit(strTagArray);
                    break;
                case COMMAND_TYPE_GROUP_ADD:
                    this.GroupAdd();
                    break;
                case COMMAND_TYPE_GROUP_REMOVE:
                    this.GroupRemove(strTagArray);
                    break;
                case COMMAND_TYPE_GROUP_EDIT:
                    this.GroupEdit(strTagArray);
                    break;
                case COMMAND_TYPE_USER_ADD_TO_GROUP:
                    this.UserAddToGroup(strTagArray);
                    break;
                case COMMAND_TYPE_USER_REMOVE_FROM_GROUP:
                    this.UserRemoveFromGroup(strTagArray);
                    break;
                case COMMAND_TYPE_CHANGE_RIGHT:
                    this.ChangeRight(strTagArray);
                    break;
            }

        }

        /// <summary>
        /// Writes an HTML report built by UserReportContentHtml into the user data folder and opens
        /// it. The full-right check is repeated here, so calling it without that right does
        /// nothing.
        /// </summary>
        private void UserReport()
        {
            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
            {
                string strReport = UserReportContentHtml();

                // The file name is fixed under UserDataPath, so each report replaces the previous
                // one.
                string strFileUserReport = brideRia.Globals.AppParams.UserDataPath;
                strFileUserReport += @"\UserReport.html";
                if (File.Exists(strFileUserReport))
                {
                    // A failed delete is swallowed. The StreamWriter below creates or truncates
                    // the file anyway, so the delete only clears the way beforehand.
                    try
                    {
                        File.Delete(strFileUserReport);
                    }
                    catch
                    {
                    }
                }
                // Close flushes the text and releases the file before the shell is asked to open
                // it; without it the opener could find the file empty or still held open.
                StreamWriter sw = new StreamWriter(strFileUserReport);
                sw.Write(strReport);
                sw.Close();
                // The report is opened with the shell's default handler for .html files.
                // Utils.Shell hands it to the desktop's opener (xdg-open, with '/') on Unix.
                Utils.Shell(strFileUserReport, "");
            }
        }

        private void UserGroupReport()
        {
            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
            {
                // The strings from UserGroupList become the file's rows, joined by
                // Environment.NewLine, with no newline after the last one.
                string strReport = String.Join(Environment.NewLine, UserGroupList().ToArray());

                // Same fixed-name, replace-each-time scheme as the HTML report, with a .csv
                // extension.
                string strFileUserGroupReport = brideRia.Globals.AppParams.UserDataPath;
                strFileUserGroupReport += @"\UserGroupReport.csv";
                if (File.Exists(strFileUserGroupReport))
                {
                    try
                    {
                        File.Delete(strFileUserGroupReport);
                    }
                    catch
                    {
                    }
                }
                StreamWriter sw = new StreamWriter(strFileUserGroupReport);
                sw.Write(strReport);
                sw.Close();
                // The CSV file is opened with whatever the shell associates with .csv.
                // Utils.Shell hands it to the desktop's opener (xdg-open, with '/') on Unix.
                Utils.Shell(strFileUserGroupReport, "");
            }
        }

        /// <summary>
        /// Starts creating a user. When users are of type AD, the separate UserADForm handles it
        /// modally and the group management page is shown again once the dialog closes. The
        /// UsrRight check below applies only to the inline editor path.
        /// </summary>
        private void UserAdd()
        {
            if (brideRia.Globals.AppParams.ICAMUsersVar.Equals(brideRia.Enumerations.UserType.AD))
            {
                UserADForm frm = new UserADForm();
                frm.ShowDialog();
                ShowGroupManagementPage();
                return;
            }

            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
            {
                // The control switches to edit mode and the editor is emptied first, so fields
                // from an earlier add or edit do not linger.
                this.SetViewModeUser(UserManagerCtl.ViewMode.Edit);
                this.userEditCtl.Clear();
                // This title is what UserEditCtl_EditDone compares with the msg_UserAdd text to
                // know it is in add mode; a different caption here would make it treat the result
                // as an edit.
                this.userEditCtl.InitCaptionsAndColor(
                    Globals.Lang.GetMsg("msg_UserAdd"),
                    Globals.Lang.GetMsg("msg_Ok"),
                    Globals.Lang.GetMsg("msg_ResetAll"),
                    Globals.Lang.GetMsg("msg_Cancel"),
                    Globals.Lang.GetMsg("msg_Reset"),
                    Globals.Lang.GetMsg("msg_Max"),
                    Globals.Lang.GetMsg("msg_Min"),
                    Globals.Lang.GetMsg("msg_Characters"),
                    Globals.Lang.GetMsg("msg_ForbiddenCharacters"),
                    Globals.Lang.GetMsg("msg_True"),
                    Globals.Lang.GetMsg("msg_False"),
                    Color.LightBlue
                );
                // The user name allows up to 50 characters and the password fields up to 25. The
                // last argument lists the characters the editor rejects in each field.
                this.userEditCtl.addStringItem(
                    "user",
                    Globals.Lang.GetMsg("msg_User"),
                    Globals.Lang.GetMsg("msg_UserTooltip"),
                    "",
                    50,
                    "<>/\\,;\"");
                this.userEditCtl.addStringItem(
                    "password",
                    Globals.Lang.GetMsg("msg_Password"),
                    Globals.Lang.GetMsg("msg_PasswordTooltip"),
                    "",
                    25,
                    "<>/\\,;\"");
                this.userEditCtl.PasswordCharaItemCtlSet("password", '*');
                this.userEditCtl.addStringItem(
                    "passwordConfirm",
                    Globals.Lang.GetMsg("msg_PasswordConfirm"),
                    Globals.Lang.GetMsg("msg_PasswordConfirmTooltip"),
                    "",
                    25,
                    "<>/\\,;\"");
                this.userEditCtl.PasswordCharaItemCtlSet("passwordConfirm", '*');
                // Builds the "baseUser" choice, whose value and description arrays share indexes.
                // Slot 0 is the empty value meaning no template user. Example: with 2 users, both
                // arrays get 3 slots, "" first and then each user name with a description listing
                // its groups.
                Dictionary<string, InternalUser> dicUsers = UserManager.GetUsers();
                string[] strUserArrayValues = new string[dicUsers.Count + 1];
                string[] strUserArrayDescriptions = new string[dicUsers.Count + 1];
                int usersCount = 0;
                strUserArrayValues[usersCount] = "";
                strUserArrayDescriptions[usersCount] = Globals.Lang.GetMsg("msg_NoGroupsForUser", new string[] { "" });
                string strGroupsForUser = "";
                foreach (KeyValuePair<string, InternalUser> kvpUser in dicUsers)
                {
                    usersCount = usersCount + 1;
                    strUserArrayValues[usersCount] = kvpUser.Value.Utilisateur;
                    strUserArrayDescriptions[usersCount] = Globals.Lang.GetMsg("msg_BaseUserTooltip") + " " + kvpUser.Value.Utilisateur + ": ";
                    strGroupsForUser = "";
                    // Group names are joined with ", ". A user in no group gets only the tooltip
                    // prefix and the name.
                    foreach (KeyValuePair<string, UserGroup> kvpGroup in UserManager.GetGroupsForUser(kvpUser.Value))
                    {
                        if (strGroupsForUser != "")
                        {
                            strGroupsForUser = strGroupsForUser + ", ";
                        }
                        strGroupsForUser = strGroupsForUser + kvpGroup.Value.Name;
                    }
                    strUserArrayDescriptions[usersCount] = strUserArrayDescriptions[usersCount] + strGroupsForUser;
                }
                // The chosen value is read back as "baseUser" in UserEditCtl_EditDone, and the new
                // user is put into every group the chosen user belongs to.
                this.userEditCtl.addChoiceItem("baseUser",
                    Globals.Lang.GetMsg("msg_BaseUser"), strUserArrayDescriptions, strUserArrayValues,
                    "");
                this.userEditCtl.ShowItems();
                this.userEditCtl.Focus();
            }
        }

        /// <summary>
        /// Opens the editor for the user named at tagArray[1]. It is allowed on one's own account
        /// or with the full right. An unknown name does nothing, and a missing name shows an error
        /// box.
        /// </summary>
        private void UserEdit(string[] tagArray)
        {
            if ((tagArray.Length >= 2) && (!string.IsNullOrEmpty(tagArray[1])))
            {
                InternalUser user = UserManager.GetUser(tagArray[1]);
                if (user != null)
                {
                    // The own-account test uses myUserLogin.LoggedUserName, while the later
                    // password check in UserEditCtl_EditDone uses UserManager.LoggedUser.
                    bool boolCondition1 = (user.Utilisateur == myUserLogin.LoggedUserName);
                    bool boolCondition2 = (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL));
                    if (boolCondition1 || boolCondition2)
                    {
                        this.SetViewModeUser(UserManagerCtl.ViewMode.Edit);
                        this.userEditCtl.Clear();
                        this.userEditCtl.InitCaptionsAndColor(
                            Globals.Lang.GetMsg("msg_UserEdit", new string[] { tagArray[1] }),
                            Globals.Lang.GetMsg("msg_Ok"),
                            Globals.Lang.GetMsg("msg_ResetAll"),
                            Globals.Lang.GetMsg("msg_Cancel"),
                            Globals.Lang.GetMsg("msg_Reset"),
                            Globals.Lang.GetMsg("msg_Max"),
                            Globals.Lang.GetMsg("msg_Min"),
                            Globals.Lang.GetMsg("msg_Characters"),
                            Globals.Lang.GetMsg("msg_ForbiddenCharacters"),
                            Globals.Lang.GetMsg("msg_True"),
                            Globals.Lang.GetMsg("msg_False"),
                            Color.LightBlue
                        );
                        this.userEditCtl.addStringItem(
                            "user",
                            Globals.Lang.GetMsg("msg_User"),
                            Globals.Lang.GetMsg("msg_UserTooltip"),
                            tagArray[1],
                            50,
                            "<>/\\,;\"");
                        // The name is shown read-only, because UserEditCtl_EditDone looks the
                        // account up by this value.
                        this.userEditCtl.EnabledaItemCtlSet("user", false);

                        // The current-password field is added when editing one's own account or
                        // when lacking the full right. Since one of those must hold to get here,
                        // only a full-right user editing someone else goes without it. Example:
                        // editing one's own row shows it, while an admin editing "bob" does not
                        // see it.
                        if (!boolCondition2 || boolCondition1)
                        {
                            this.userEditCtl.addStringItem(
                            "passwordOld",
                            Globals.Lang.GetMsg("msg_Password"),
                            Globals.Lang.GetMsg("msg_PasswordTooltip"),
                            "",
                            25,
                            "<>/\\,;\"");
                            this.userEditCtl.PasswordCharaItemCtlSet("passwordOld", '*');
                        }

                        this.userEditCtl.addStringItem(
                            "password",
                            Globals.Lang.GetMsg("msg_PasswordNew"),
                            Globals.Lang.GetMsg("msg_PasswordNewTooltip"),
                            "",
                            25,
                            "<>/\\,;\"");
                        this.userEditCtl.PasswordCharaItemCtlSet("password", '*');
                        this.userEditCtl.addStringItem(
                            "passwordConfirm",
                            Globals.Lang.GetMsg("msg_passwordNewConfirm"),
                            Globals.Lang.GetMsg("msg_passwordNewConfirmTooltip"),
                            "",
                            25,
                            "<>/\\,;\"");
                        this.userEditCtl.PasswordCharaItemCtlSet("passwordConfirm", '*');
                        this.userEditCtl.ShowItems();
                        this.userEditCtl.Focus();
                    }
                }
            }
            else
            {
                // Reached when the tag carried no name at index 1.
                MessageBox.Show("Wrong function call: userEdit where tagArray[1] is not defined !", "ICAM Implementation Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
            }
        }

        private void UserEnable(string[] tagArray)
        {
        }

        private void UserDisable(string[] tagArray)
        {
        }

        /// <summary>
        /// Handles what userEditCtl returns, for both add and edit. On cancel nothing is saved.
        /// Otherwise the checks run in a fixed order, and the first one that fails shows a message
        /// and stops the rest, leaving the editor and its values in place for correction.
        /// </summary>
        private void UserEditCtl_EditDone(EditCtl sender, bool Cancel)
        {
            if (!Cancel)
            {
                // boolOnlyCheckParameters stays true while every check so far has passed. Each
                // later block runs only while it is still true, and only the block that applies
                // the change depends on it being true at the end.
                bool boolOnlyCheckParameters = true;
                // The add title is exactly the msg_UserAdd text, while the edit title has the user
                // name inserted, so only UserAdd's editor matches.
                bool boolIsAddMode = (sender.Title == Globals.Lang.GetMsg("msg_UserAdd"));
                // "user", "password" and "passwordConfirm" are created in both modes, so they are
                // read before the mode is known; "baseUser" exists only when adding.
                string strUser = sender.Items["user"].Value.ToString();
                string strPassword = sender.Items["password"].Value.ToString();
                string strPasswordConfirm = sender.Items["passwordConfirm"].Value.ToString();
                string strPasswordOld = "";
                string strUserForGroup = "";
                string strTitle = "";

                if (boolIsAddMode)
                {
                    strUserForGroup = sender.Items["baseUser"].Value.ToString();
                    strTitle = Globals.Lang.GetMsg("msg_UserAdd");
                }
                else
                {
                    // passwordOld is absent when a full-right user edits another account, and an
                    // empty string stands in its place.
                    strPasswordOld = sender.Items.ContainsKey("passwordOld") ? sender.Items["passwordOld"].Value.ToString() : string.Empty;
                    strTitle = Globals.Lang.GetMsg("msg_UserEdit", new string[] { strUser });
                }

                if (boolOnlyCheckParameters && string.IsNullOrEmpty(strUser))
                {
                    MessageBox.Show(sender.Items["user"].Caption + " = \"\"", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    boolOnlyCheckParameters = false;
                }
                if (boolOnlyCheckParameters)
                {
                    // Mismatch is tested before emptiness. Example: "abc" against "" reports the
                    // mismatch, while two empty fields pass the first test and get the
                    // empty-password message.
                    if (strPassword != strPasswordConfirm)
                    {
                        MessageBox.Show(sender.Items["password"].Caption + " <> " + sender.Items["passwordConfirm"].Caption, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        boolOnlyCheckParameters = false;
                    }
                    else if ((strPassword == null) || (strPassword == ""))
                    {
                        MessageBox.Show(sender.Items["password"].Caption + " = \"\"", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        boolOnlyCheckParameters = false;
                    }
                }
                if (boolOnlyCheckParameters)
                {
                    if (boolIsAddMode)
                    {
                        // Adding stops here if the name is already taken.
                        if (brideRia.UserManager.GetUser(strUser) != null)
                        {
                            MessageBox.Show(
                                Globals.Lang.GetMsg("msg_User") + " " + strUser + " " + Globals.Lang.GetMsg("msg_AllreadyExists") + ".",
                                strTitle,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Hand
                            );
                            boolOnlyCheckParameters = false;
                        }
                    }
                    else
                    {
                        InternalUser userTemp = brideRia.UserManager.GetUser(strUser);
                        if (userTemp == null)
                        {
                            MessageBox.Show(
                                Globals.Lang.GetMsg("msg_User") + " " + strUser + " = null.",
                                strTitle,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Hand
                            );
                            boolOnlyCheckParameters = false;
                        }
                        else
                        {
                            // The edit goes ahead if the old password verifies, or if the account
                            // differs from UserManager.LoggedUser and the caller has the full
                            // right. Changing one's own password therefore always needs the old
                            // one, since the second test cannot pass for the logged-in account.
                            bool boolReturn = false;
                            if (!boolReturn && brideRia.UserManager.VerifyPassword(userTemp, strPasswordOld))
                            {
                                boolReturn = true;
                            }

                            if (!boolReturn && brideRia.UserManager.LoggedUser.Utilisateur != userTemp.Utilisateur && myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
                            {
                                boolReturn = true;
                            }

                            if (!boolReturn)
                            {
                                MessageBox.Show(
                                    Globals.Lang.GetMsg("msg_WrongPasswordFor", new string[] { strUser }) + ".",
                                    strTitle,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Hand
                                );
                                boolOnlyCheckParameters = false;
                            }
                        }

                    }
                }
                if (boolOnlyCheckParameters)
                {
                    if (boolIsAddMode)
                    {
                        // If AddUser fails, the form stays in edit mode with its values and
                        // the error is shown.
                        if (brideRia.UserManager.AddUser(strUser, strPassword, Guid.Empty,true))
                        {
                            this.SetViewModeUser(UserManagerCtl.ViewMode.View);
                            // Group memberships are copied from the template user only when one
                            // was picked. A failed addition is reported for that group alone; the
                            // loop carries on and the new user is kept.
                            if (strUserForGroup != "")
                            {
                                InternalUser userAdd = brideRia.UserManager.GetUser(strUser);
                                bool boolAddUsertoGroup_Tmp = false;
                                foreach (KeyValuePair<string, UserGroup> kvpGroup in brideRia.UserManager.GetGroupsForUser(brideRia.UserManager.GetUser(strUserForGroup)))
                                {
                                    if (!brideRia.UserManager.AddUserToGroup(userAdd, kvpGroup.Value, out boolAddUsertoGroup_Tmp))
                                    {
                                        MessageBox.Show(userAdd.Utilisateur + " not added to " + kvpGroup.Value.Name, strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                                    }
                                }//end foreach
                            }
                            // The first tab is selected and the group management page shown, then
                            // the row whose text equals the new name is selected, stopping at the
                            // first match.
                            this.tabControlUserGroupFeature.SelectedIndex = 0;
                            this.ShowGroupManagementPage();
                            for (int counter = 0; counter < this.listViewUsers.Items.Count; counter++)
                            {
                                if (this.listViewUsers.Items[counter].Text == strUser)
                                {
                                    this.listViewUsers.Items[counter].Selected = true;
                                    break;
                                }
                            }
                        }
                        else
                        {
                            MessageBox.Show(strUser + " NOT added.", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            // Returning here skips the Clear below, so the editor keeps the
                            // entered values after a failed add.
                            return;
                        }
                    }
                    else
                    {
                        // On success the control goes back to view mode on the first tab. On
                        // failure it stays in edit mode, although the Clear below still empties
                        // the editor.
                        if (brideRia.UserManager.UpdatePassword(strUser, strPassword))
                        {
                            MessageBox.Show(
                                Globals.Lang.GetMsg("msg_PasswordModified", new string[] { strUser }),
                                strTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation
                            );
                            this.SetViewModeUser(UserManagerCtl.ViewMode.View);
                            this.tabControlUserGroupFeature.SelectedIndex = 0;
                        }
                        else
                        {
                            MessageBox.Show(strUser + " password NOT modified.", strTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                    }
                    // The editor is cleared after any attempt that passed the checks, unless
                    // adding the user failed. After a failed check it keeps its values so they can
                    // be corrected.
                    this.userEditCtl.Clear();
                }
            }
            else
            {
                // Cancel: nothing is saved, the control returns to view mode on the first tab, and
                // the editor is emptied.
                this.tabControlUserGroupFeature.SelectedIndex = 0;
                this.SetViewModeUser(ViewMode.View);
                this.tabControlUserGroupFeature.SelectedIndex = 0;
                this.userEditCtl.Clear();
            }
        }
    }
}
