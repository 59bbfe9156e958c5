/*
 * Builds the menus, context menus and reports of the user manager control, and keeps some of its
 * layout and selection steady. The main menu is rebuilt from the left list's context menu, and its
 * childless items, like the user-group link item, send clicks to ContextMenuDroitItem_Click, which
 * receives the item and its Tag. Mouse-down handlers on labels fill a copy-to-clipboard menu with
 * the text of related labels, and those on list views arm a timer that restores a selection lost
 * by pressing on blank space. UserGroupList produces separator-delimited lines of a user-by-group
 * matrix and UserReportContentHtml an HTML report escaped through HtmlEncode, whose lookup table
 * is built lazily in a field. Leave, visibility and splitter handlers cancel edit modes, refresh
 * the shown data and cap splitter distances at stored limits.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// User manager User control.
    /// </summary>
    internal partial class UserManagerCtl : UserControl
    {
        /// <summary>
        /// Rebuilds the main menu as a mirror of contextMenuStripListViewLeft, so both offer the
        /// same commands. Clearing first lets it be called again without duplicating entries. The
        /// top-level entry starts disabled, so an empty context menu leaves a disabled, empty main
        /// menu. Does nothing when menuStrip1 is null.
        /// </summary>
        private void PrepareMenu()
        {
            if (menuStrip1 != null)
            {
                menuStrip1.Items.Clear();
                ToolStripMenuItem mnuMain = new ToolStripMenuItem(Globals.Lang.GetMsg("mnu_UserMainMenu"));
                menuStrip1.Items.Add(mnuMain);
                mnuMain.Enabled = false;
                bool sousMenu = false;
                foreach (ToolStripItem itmSrc in contextMenuStripListViewLeft.Items)
                {
                    sousMenu = false;
                    ToolStripMenuItem mnu = new ToolStripMenuItem(itmSrc.Text);

                    // An item with children gets them copied through CopyMenuItems and receives no
                    // Tag or click handler itself; only childless items act as commands.
                    if (itmSrc is ToolStripMenuItem && ((ToolStripMenuItem)itmSrc).DropDownItems.Count > 0)
                    {
                        CopyMenuItems((ToolStripMenuItem)itmSrc, mnu);
                        sousMenu = true;
                    }

                    if (!sousMenu)
                    {
                        // Copying the Tag gives the new item the same data as its source when the
                        // shared handler ContextMenuDroitItem_Click receives it.
                        mnu.Tag = itmSrc.Tag;
                        mnu.Click += new EventHandler(ContextMenuDroitItem_Click);
                    }

                    mnuMain.DropDownItems.Add(mnu);
                    // Re-evaluated after each add, so the entry is enabled as soon as it holds at
                    // least one item.
                    mnuMain.Enabled = mnuMain.DropDownItems.Count > 0;
                }
            }
        }

        /// <summary>
        /// Copies the dropdown items of srcMnu into destMnu, recursing into items that have their
        /// own children. Childless items are added to destMnu with the source Tag and the shared
        /// ContextMenuDroitItem_Click handler, as in PrepareMenu.
        /// </summary>
        private void CopyMenuItems(ToolStripMenuItem srcMnu, ToolStripMenuItem destMnu)
        {
            bool sousMenu = false;
            foreach (ToolStripItem itmSrc in srcMnu.DropDownItems)
            {
                sousMenu = false;
                ToolStripMenuItem mnu = new ToolStripMenuItem(itmSrc.Text);

                if (itmSrc is ToolStripMenuItem && ((ToolStripMenuItem)itmSrc).DropDownItems.Count > 0)
                {
                    CopyMenuItems((ToolStripMenuItem)itmSrc, mnu);
                    sousMenu = true;
                }

                if (!sousMenu)
                {
                    destMnu.DropDownItems.Add(mnu);
                    mnu.Tag = itmSrc.Tag;
                    mnu.Click += new EventHandler(ContextMenuDroitItem_Click);
                }
            }
        }

        /// <summary>
        /// Refreshes the group-link context menu for the newly shown tab: index 0 is the list of
        /// groups the user belongs to, index 1 the list of groups the user is not in; any other
        /// index does nothing. The handlers are called with null arguments, which they do not read.
        /// </summary>
        private void TabControlGroupsForUser_SelectedIndexChanged(object sender, EventArgs e)
        {
            switch (tabControlGroupsForUser.SelectedIndex)
            {
                case 0:
                    ListViewGroupsForUser_SelectedIndexChanged(null, null);
                    break;
                case 1:
                    ListViewGroupsNotForUser_SelectedIndexChanged(null, null);
                    break;
            }
        }

        /// <summary>
        /// Reads the selected user and the selected group among the user's groups, using an empty
        /// string when a list has no selection, which leaves the context menu empty. Passing false
        /// makes the menu offer removal from the group.
        /// </summary>
        private void ListViewGroupsForUser_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strUserName = (listViewUsers.SelectedItems.Count > 0) ? listViewUsers.SelectedItems[0].Text : string.Empty;
            string strGroupName = (listViewGroupsForUser.SelectedItems.Count > 0) ? listViewGroupsForUser.SelectedItems[0].Text : string.Empty;

            PrepareContextMenuStripChangeUserGroupLink(strGroupName, strUserName, false);
        }

        /// <summary>
        /// Works like the handler for the user's groups, but any failure reading the first selected
        /// item, such as an empty selection, is swallowed and leaves that name empty. Passing true
        /// makes the menu offer adding the user to the group.
        /// </summary>
        private void ListViewGroupsNotForUser_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strUserName = "";
            string strGroupName = "";
            try
            {
                // ReSharper disable once PossibleNullReferenceException
                strUserName = listViewUsers.SelectedItems[0].Text;
            }
            // ReSharper disable once EmptyGeneralCatchClause
            catch
            {
            }
            try
            {
                // ReSharper disable once PossibleNullReferenceException
                strGroupName = listViewGroupsNotForUser.SelectedItems[0].Text;
            }
            // ReSharper disable once EmptyGeneralCatchClause
            catch
            {
            }

            PrepareContextMenuStripChangeUserGroupLink(strGroupName, strUserName, true);
        }

        /// <summary>
        /// Rebuilds ContextMenuStripChangeUserGroupLink with at most one item. The item appears
        /// only when myUserLogin.HasRightForFeature returns true for "UsrRight" and
        /// FEATURE_USR_RIGHT_SEE_MODIF_ALL and both names are non-empty; otherwise the menu stays
        /// empty.
        /// </summary>
        private void PrepareContextMenuStripChangeUserGroupLink(string GroupName, string UserName, bool addingCommand)
        {
            // Cleared on every call so a selection change does not leave an old command behind.
            ContextMenuStripChangeUserGroupLink.Items.Clear();

            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL) && GroupName != "" && UserName != "")
            {
                ToolStripItem itm = null;

                if (addingCommand)
                {
                    itm = ContextMenuStripChangeUserGroupLink.Items.Add(Globals.Lang.GetMsg("msg_GroupAddForUser", GroupName, UserName));
                    // The Tag packs the command name, then the user name, then the group name, for
                    // ContextMenuDroitItem_Click; the user comes before the group here even though
                    // the message arguments list the group first.
                    itm.Tag = "UserAddToGroup<NEXT_ELEMENT>" + UserName + TAG_NEXT_ELEMENT + GroupName;
                }
                else
                {
                    itm = ContextMenuStripChangeUserGroupLink.Items.Add(Globals.Lang.GetMsg("msg_GroupRemoveForUser", GroupName, UserName));
                    itm.Tag = "UserRemoveFromGroup<NEXT_ELEMENT>" + UserName + TAG_NEXT_ELEMENT + GroupName;
                }
                // Clicks go to the same handler as the main menu commands, which tells them apart
                // by the Tag.
                itm.Click += new EventHandler(ContextMenuDroitItem_Click);
            }
        }

        /// <summary>
        /// Fills contextMenuStripCopyLabelText with one item whose Tag holds the texts of the given
        /// labels, separated by a blank line. Example: labels reading "User: a" and "Rights: b"
        /// give "User: a", two newlines, "Rights: b". If labels is null or all texts are empty, the
        /// menu is left empty. The text is gathered at mouse-down, so the copy reflects the labels
        /// at that moment.
        /// </summary>
        private void PrepareContextMenuStripCopyLabelText(Label[] labels)
        {
            string strText = "";

            contextMenuStripCopyLabelText.Items.Clear();

            if (labels != null)
            {
                for (int indLabelToCopy = 0; indLabelToCopy < labels.Length; indLabelToCopy++)
                {
                    // The separator goes only after text already gathered, so nothing is added
                    // before the first non-empty text.
                    if (strText != "")
                    {
                        strText += Environment.NewLine + Environment.NewLine;
                    }
                    strText += labels[indLabelToCopy].Text;
                }

                if (strText != "")
                {
                    ToolStripItem itm = contextMenuStripCopyLabelText.Items.Add(Globals.Lang.GetMsg("msg_CopyTextToClipboard"));
                    itm.Tag = strText;
                    itm.Click += new EventHandler(ContextMenuCopyLabelText_Click);
                }
            }
        }

        /// <summary>
        /// Copies the item's Tag to the clipboard. Any exception from Clipboard.SetText, such as
        /// the clipboard being held by another process, is swallowed and the click simply has no
        /// effect. The sender is expected to be a ToolStripItem.
        /// </summary>
        private void ContextMenuCopyLabelText_Click(object sender, EventArgs e)
        {
            ToolStripItem itm = sender as ToolStripItem;
            // ReSharper disable once PossibleNullReferenceException
            if (itm.Tag != null)
            {
                try
                {
                    Clipboard.SetText(itm.Tag.ToString());
                }
                // ReSharper disable once EmptyGeneralCatchClause
                catch
                {
                }
            }
        }

        /// <summary>
        /// Both logged-in labels share one menu, so pressing on either copies both texts.
        /// </summary>
        private void LblLoggedIn_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblLoggedIn, lblLoggedInDroits });
        }

        private void LblLoggedInDroits_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblLoggedIn, lblLoggedInDroits });
        }

        /// <summary>
        /// The four labels describing the selected user are copied together, whichever of them is
        /// pressed.
        /// </summary>
        private void LblUserSelected_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblUserSelected, lblUsersRights, lblUserGroupsTitle, lblUserGroups });
        }

        private void LblUsersRights_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblUserSelected, lblUsersRights, lblUserGroupsTitle, lblUserGroups });
        }

        private void LblUserGroupsTitle_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblUserSelected, lblUsersRights, lblUserGroupsTitle, lblUserGroups });
        }

        private void LblUserGroups_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblUserSelected, lblUsersRights, lblUserGroupsTitle, lblUserGroups });
        }

        /// <summary>
        /// The four labels describing the selected group are copied together, whichever of them is
        /// pressed.
        /// </summary>
        private void LblGroupSelected_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblGroupSelected, lblGroupsRights, lblGroupUsersTitle, lblGroupUsers });
        }

        private void LblGroupsRights_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblGroupSelected, lblGroupsRights, lblGroupUsersTitle, lblGroupUsers });
        }

        private void LblGroupUsersTitle_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblGroupSelected, lblGroupsRights, lblGroupUsersTitle, lblGroupUsers });
        }

        private void LblGroupUsers_MouseDown(object sender, MouseEventArgs e)
        {
            PrepareContextMenuStripCopyLabelText(new Label[] { lblGroupSelected, lblGroupsRights, lblGroupUsersTitle, lblGroupUsers });
        }

        /// <summary>
        /// Every list view's MouseDown goes through the same helper that restores a selection lost
        /// by pressing on blank space.
        /// </summary>
        private void ListViewUsers_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewGroups_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewFeatures_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewGroupsForUser_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewGroupsNotForUser_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewFeaturesForGroup_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewFeaturesNotForGroup_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewGroupsForFeature_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void ListViewGroupsNotForFeature_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        private void listViewFeaturesUsersFromGroup_MouseDown(object sender, MouseEventArgs e)
        {
            ReselectOldSelectedItmInListViewIfMouseDownInBlank(sender, e);
        }

        /// <summary>
        /// Only acts when the press lands on no item while exactly one item is selected: that item
        /// is remembered in itmDeselectedFromMouseDown and a one-shot timer is started. With zero
        /// or several items selected, or a sender that is not a ListView, nothing happens.
        /// </summary>
        private void ReselectOldSelectedItmInListViewIfMouseDownInBlank(object listViewObj, MouseEventArgs e)
        {
            if (listViewObj is ListView)
            {
                // ReSharper disable once PossibleNullReferenceException
                ListView lv = ((ListView)listViewObj);
                if ((lv.GetItemAt(e.X, e.Y) == null) && (lv.SelectedItems.Count == 1))
                {
                    // Mouse down on empty space of listview and item was selected before
                    // When clicking on empty space, the focused item is deselected
                    // Because the user expects the focused item is still selcted, we reselect it by "hand" after the event is completed
                    
                    itmDeselectedFromMouseDown = lv.SelectedItems[0];
                    timerReselectListViewitmDeselectedFromMouseDown.Interval = 50;
                    timerReselectListViewitmDeselectedFromMouseDown.Enabled = true;
                }
            }
        }
        
        private void TimerReselectListViewitmDeselectedFromMouseDown_Tick(object sender, EventArgs e)
        {
            // Disabled first so the timer fires only once per press.
            timerReselectListViewitmDeselectedFromMouseDown.Enabled = false;
            
            // Reselect the focused item deselected when MouseDown was handled on empty space
            if (itmDeselectedFromMouseDown != null)
            {
                // Reselects only when the list has nothing selected, so a selection made in the
                // meantime is kept; the remembered item is then forgotten either way.
                if (itmDeselectedFromMouseDown.ListView.SelectedItems.Count == 0)
                {
                    itmDeselectedFromMouseDown.Selected = true;
                }
                
                itmDeselectedFromMouseDown = null;
            }
        }

        /// <summary>
        /// Runs after the machine-dependency control saves: marks someRightsChanged, then reloads
        /// the selected group from UserManager and shows it again. With no group selected the name
        /// stays empty and UserManager.GetGroup is called with it.
        /// </summary>
        private void UserManagerDependMachineCtl1_DataSaved()
        {
            someRightsChanged = true;

            string strSelectedGroup = "";
            try
            {
                strSelectedGroup = ListViewGroups.SelectedItems[0].Text;
            }
            // ReSharper disable once EmptyGeneralCatchClause
            catch
            {
            }
            UserGroup grSelectedGroup = UserManager.GetGroup(strSelectedGroup);

            // Reload informations for selected Group including machine list
            ShowSelectedGroup(grSelectedGroup);

            if (UserManager.IsUserInGroup(UserManager.LoggedUser, grSelectedGroup))
            {
                // Logged user belongs to selected group => refresh his groups and features
                ShowLoggedUser();
            }
        }

        /// <summary>
        /// Builds a user-by-group table as text lines: a title made of the users heading followed
        /// by every used group name, then one line per user with the login followed by one cell per
        /// group holding "X" or empty, all joined with Globals.AppParams.UserGroupReportSeparator.
        /// It walks GetGroupsForUsers once with a cursor posiGrName over groups that only moves
        /// forward, so it expects entries grouped by user and, within a user, in the same order as
        /// GetUsedGroups.
        /// </summary>
        private List<string> UserGroupList()
        {
            List<string> fileLines = new List<string>();

            string lineTitle = Globals.Lang.GetMsg("msg_UserManagertabPageUsers");
            List<string> groups = UserManager.GetUsedGroups();
            string userLogin = string.Empty;
            // One cell per used group, reused from user to user; each cell is overwritten before a
            // line is written, either while the cursor passes it or by the tail fill.
            string[] isInGroup = new string[groups.Count];

            int posiGrName = 0;

            // Create title for csv output file
            foreach (string grName in groups)
            {
                // Each group name is preceded by the separator, so the title has one column for
                // the users heading and one per group, matching the data lines.
                lineTitle += string.Format("{0}{1}", Globals.AppParams.UserGroupReportSeparator, grName);
            }

            fileLines.Add(lineTitle);

            // Create lines with groups of each user
            foreach (KeyValuePair<string, string> dicGroupUsers in UserManager.GetGroupsForUsers())
            {
                // The text before the first '|' of the key is the user login; the value is the
                // group name.
                string usrLoginInKey = dicGroupUsers.Key.Split('|')[0];

                // Level for dictionnary of user-groups must be User-Group
                if (userLogin.Equals(usrLoginInKey))
                {
                    // Same userlogon but different group => only continue the isInGroup string
                }
                else
                {
                    // New userlogon => start a new line
                    // ReSharper disable once ConditionIsAlwaysTrueOrFalse
                    if (!String.IsNullOrEmpty(userLogin))
                    {
                        // A line must be ended (except at beginning)
                        for (int indEndLine = posiGrName; indEndLine < groups.Count; indEndLine++)
                        {
                            // End line to feature (not in dictionnary)
                            isInGroup[indEndLine] = string.Empty;
                        }
                        // Writes the finished line of the previous user before switching to the
                        // new one.
                        fileLines.Add(string.Format("{0}{1}{2}", userLogin, Globals.AppParams.UserGroupReportSeparator, string.Join(Globals.AppParams.UserGroupReportSeparator, isInGroup)));
                    }
                    // A new login restarts the cursor at the first group.
                    userLogin = usrLoginInKey;
                    posiGrName = 0;
                }

                // Clears cells for groups the user is not in until the cursor reaches the entry's
                // group. Worked example with separator ";" and groups A, B, C: entries u1→A, u1→C,
                // u2→B give "u1;X;;X" and "u2;;X;". For u1, A matches at 0; for C the cursor
                // clears B and marks 2; u2 restarts at 0, clears A and marks B, and the final tail
                // fill clears C. A group not found from the cursor onward runs the cursor to the
                // end, and no cell is marked for it.
                while (posiGrName < groups.Count && !groups[posiGrName].Equals(dicGroupUsers.Value))
                {
                    isInGroup[posiGrName] = string.Empty;
                    posiGrName++;
                    // ReSharper disable once InvertIf
                    if (posiGrName.Equals(groups.Count))
                    {
                        break;
                    }
                }
                // Guards the case where the loop stopped at the end of groups without a match.
                if (posiGrName < groups.Count && groups[posiGrName].Equals(dicGroupUsers.Value))
                {
                    isInGroup[posiGrName] = "X";
                    posiGrName++;
                }
            }

            // End any line started
            // ReSharper disable once ConditionIsAlwaysTrueOrFalse
            if (!String.IsNullOrEmpty(userLogin))
            {
                // After the loop the last user's line is still pending and is finished the same
                // way; with no entries at all only the title line is returned.
                for (int indEndLine = posiGrName; indEndLine < groups.Count; indEndLine++)
                {
                    // End line to feature (not in dictionnary)
                    isInGroup[indEndLine] = string.Empty;
                }
                fileLines.Add(string.Format("{0}{1}{2}", userLogin, Globals.AppParams.UserGroupReportSeparator, string.Join(Globals.AppParams.UserGroupReportSeparator, isInGroup)));
            }

            return fileLines;
        }

        /// <summary>
        /// Builds the full HTML report as one string in three sections: each feature with its
        /// groups and numbered right descriptions, each group with its description, users and
        /// rights, and each user with groups and rights. Dynamic text goes through HtmlEncode,
        /// which also turns embedded newlines into &lt;br&gt;.
        /// </summary>
        private string UserReportContentHtml()
        {
            string strText = "";

            // DateTime.Now is converted with the current culture's default format, so the title
            // shows the local date and time of generation.
            string title = Globals.EntrepriseName + " - " + Globals.Lang.GetMsg("MainForm") + " - " + Globals.Lang.GetMsg("msg_UserReport") + " (" + DateTime.Now + ")";
            strText += "<html>" + Environment.NewLine;
            strText += "<head>" + Environment.NewLine;
            strText += "<TITLE>" + 	HtmlEncode(title) + "</TITLE>" + Environment.NewLine;
            strText += "</head>" + Environment.NewLine;
            strText += "<body>" + Environment.NewLine;
            strText += "<h1>" + HtmlEncode(title) + "</h1>" + Environment.NewLine;

            strText += "<h2>" + HtmlEncode(Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + "</h2>" + Environment.NewLine;
            strText += "<ul>" + Environment.NewLine;
            // Add one part of user manager information (features and groups)
            foreach (KeyValuePair<string, UserGroupFeature> entryFe in UserManager.FeatureList)
            {
                // Each feature item is followed by a nested list, closed once its groups and
                // rights are written.
                strText += "<li><b>" + HtmlEncode(entryFe.Value.Description) + "</b>&nbsp(" + HtmlEncode(entryFe.Value.Feature) + ")</li>" + Environment.NewLine;
                strText += "<ul>" + Environment.NewLine;
                string strGroups = "";
                // Group names are joined with ", " before encoding; a feature with no group gives
                // an empty list text.
                foreach (KeyValuePair<string, UserGroup> entryGr in UserManager.GetGroupsForUserGroupFeature(entryFe.Value))
                {
                    if (strGroups != "")
                    {
                        strGroups += ", ";
                    }
                    strGroups += entryGr.Value.Name;
                }
                strText += "<li>" + HtmlEncode(Globals.Lang.GetMsg("msg_GroupsFor", entryFe.Value.Description)) + ": " + HtmlEncode(strGroups) + "</li>" + Environment.NewLine;

                strText += "<li>" + HtmlEncode(Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":" + Environment.NewLine);
                // One line per right level from 1 to MaxRight, each described by the message key
                // "FeatureRightDescription_" plus the feature plus "_" plus the level; for a
                // feature F with MaxRight 2 the keys end in F_1 and F_2. A MaxRight below 1 lists
                // no level. The newline inside the encoded text becomes <br>, putting each level
                // on its own line.
                for (int right = 1; right <= entryFe.Value.MaxRight; right++)
                {
                    strText += "  - " + right + " " + HtmlEncode(Globals.Lang.GetMsg("FeatureRightDescription_" + entryFe.Value.Feature + "_" + right) + Environment.NewLine);
                }
                strText += "</li>";
                strText += "</ul>" + Environment.NewLine;
            }
            strText += "</ul>" + Environment.NewLine;

            strText += "<h2>" + HtmlEncode(Globals.Lang.GetMsg("msg_UserManagertabPageGroups")) + "</h2>" + Environment.NewLine;
            strText += "<ul>" + Environment.NewLine;
            // Add one part of user manager information (features and groups)
            foreach (KeyValuePair<string, UserGroup> entryGr in UserManager.GetGroups())
            {
                strText += "<li><b>" + HtmlEncode(entryGr.Value.Name) + "</b>";
                // The description appears in parentheses only when it is not empty.
                if (entryGr.Value.Description != "")
                {
                    strText += "&nbsp(" + HtmlEncode(entryGr.Value.Description) + ")";
                }
                strText += "</li>" + Environment.NewLine;
                strText += "<ul>" + Environment.NewLine;
                // Display group'users
                string strMSGusersFr = "";
                string strMSGusersEn = "";
                // SetGroupUsersMsg yields two messages, written together in one item separated by
                // a space.
                SetGroupUsersMsg(out strMSGusersFr, out strMSGusersEn, entryGr.Value);
                strText += "<li>" + HtmlEncode(strMSGusersFr + " " + strMSGusersEn) + "</li>" + Environment.NewLine;

                // Display group's rights
                strText += "<li>" + HtmlEncode(Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":" + Environment.NewLine + GetMsgGroupRights(entryGr.Value)) + "</li>" + Environment.NewLine;
                strText += "</ul>" + Environment.NewLine;
            }

            strText += "</ul>" + Environment.NewLine;

            // Add one part of user manager information (features and groups)
            strText += "<h2>" + HtmlEncode(Globals.Lang.GetMsg("msg_UserManagertabPageUsers")) + "</h2>" + Environment.NewLine;
            strText += "<ul>" + Environment.NewLine;
            foreach (KeyValuePair<string, InternalUser> entryUsr in UserManager.GetUsers())
            {
                strText += "<li><b>" + HtmlEncode(entryUsr.Value.Utilisateur) + "</b>";
                strText += "</li>" + Environment.NewLine;
                strText += "<ul>" + Environment.NewLine;

                // Display groups the user belongs
                string strMSGgroupsFr = "";
                string strMSGgroupsEn = "";
                // SetUserGroupsMsg yields two messages, written together in one item separated by
                // a space.
                SetUserGroupsMsg(out strMSGgroupsFr, out strMSGgroupsEn, entryUsr.Value);
                strText += "<li>" + HtmlEncode(strMSGgroupsFr + " " + strMSGgroupsEn) + "</li>" + Environment.NewLine;

                // Display user's rights
                strText += "<li>" + HtmlEncode(Globals.Lang.GetMsg("msg_RightFor", Globals.Lang.GetMsg("msg_UserManagertabPageFeatures")) + ":" + Environment.NewLine + GetMsgUserRights(entryUsr.Value)) + "</li>" + Environment.NewLine;

                strText += "</ul>" + Environment.NewLine;
            }
            strText += "</ul>" + Environment.NewLine;


            strText += "</body>" + Environment.NewLine;
            strText += "</html>" + Environment.NewLine;

            return strText;
        }

        /// <summary>
        /// Escapes plainText character by character through the htmlSpecialCharacters table;
        /// characters missing from it, such as plain letters and digits, pass through. Because each
        /// input character is mapped on its own, an entity produced for one character is not
        /// escaped again: "a&lt;b &amp; c" becomes "a&amp;lt;b &amp;amp; c". plainText must not be
        /// null, since ToCharArray is called on it.
        /// </summary>
        private string HtmlEncode(string plainText)
        {
            // The table is filled only while the field is still null, so later calls reuse it.
            if (htmlSpecialCharacters == null)
            {
                htmlSpecialCharacters = new Dictionary<string, string>();
                htmlSpecialCharacters.Add("À", "&Agrave;");
                htmlSpecialCharacters.Add("Á", "&Aacute;");
                htmlSpecialCharacters.Add("Â", "&Acirc;");
                htmlSpecialCharacters.Add("Ã", "&Atilde;");
                htmlSpecialCharacters.Add("Ä", "&Auml;");
                htmlSpecialCharacters.Add("Å", "&Aring;");
                htmlSpecialCharacters.Add("Æ", "&Aelig;");
                htmlSpecialCharacters.Add("à", "&agrave;");
                htmlSpecialCharacters.Add("á", "&aacute;");
                htmlSpecialCharacters.Add("â", "&acirc;");
                htmlSpecialCharacters.Add("ã", "&atilde;");
                htmlSpecialCharacters.Add("ä", "&auml;");
                htmlSpecialCharacters.Add("å", "&aring;");
                htmlSpecialCharacters.Add("æ", "&aelig;");
                htmlSpecialCharacters.Add("Ç", "&Ccedil;");
                htmlSpecialCharacters.Add("ç", "&ccedil;");
                htmlSpecialCharacters.Add("Ð", "&ETH;");
                htmlSpecialCharacters.Add("È", "&Egrave;");
                htmlSpecialCharacters.Add("É", "&Eacute;");
                htmlSpecialCharacters.Add("Ê", "&Ecric;");
                htmlSpecialCharacters.Add("Ë", "&Euml;");
                htmlSpecialCharacters.Add("è", "&egrave;");
                htmlSpecialCharacters.Add("é", "&eacute;");
                htmlSpecialCharacters.Add("ê", "&ecirc;");
                htmlSpecialCharacters.Add("ë", "&euml;");
                htmlSpecialCharacters.Add("ƒ", "&fnof;");
                htmlSpecialCharacters.Add("Ì", "&Igrave;");
                htmlSpecialCharacters.Add("Í", "&Iacute;");
                htmlSpecialCharacters.Add("Î", "&Icirc;");
                htmlSpecialCharacters.Add("Ï", "&Iuml;");
                htmlSpecialCharacters.Add("ì", "&igrave;");
                htmlSpecialCharacters.Add("í", "&iacute;");
                htmlSpecialCharacters.Add("î", "&icirc;");
                htmlSpecialCharacters.Add("ï", "&iuml;");
                htmlSpecialCharacters.Add("Ñ", "&Ntilde;");
                htmlSpecialCharacters.Add("ñ", "&ntilde;");
                htmlSpecialCharacters.Add("Œ", "&OElig;");
                htmlSpecialCharacters.Add("œ", "&oelig;");
                htmlSpecialCharacters.Add("Ò", "&Ograve;");
                htmlSpecialCharacters.Add("Ó", "&Oacute;");
                htmlSpecialCharacters.Add("Ô", "&Ocirc;");
                htmlSpecialCharacters.Add("Õ", "&Otilde;");
                htmlSpecialCharacters.Add("Ö", "&Ouml;");
                htmlSpecialCharacters.Add("Ø", "&Oslash;");
                htmlSpecialCharacters.Add("ò", "&ograve;");
                htmlSpecialCharacters.Add("ó", "&oacute;");
                htmlSpecialCharacters.Add("ô", "&ocirc;");
                htmlSpecialCharacters.Add("õ", "&otilde;");
                htmlSpecialCharacters.Add("ö", "&ouml;");
                htmlSpecialCharacters.Add("ø", "&oslash;");
                htmlSpecialCharacters.Add("Ù", "&Ugrave;");
                htmlSpecialCharacters.Add("Ú", "&Uacute;");
                htmlSpecialCharacters.Add("Û", "&Ucirc;");
                htmlSpecialCharacters.Add("Ü", "&Uuml;");
                htmlSpecialCharacters.Add("ù", "&ugrave;");
                htmlSpecialCharacters.Add("ú", "&uacute;");
                htmlSpecialCharacters.Add("û", "&ucirc;");
                htmlSpecialCharacters.Add("ü", "&uuml;");
                htmlSpecialCharacters.Add("Ý", "&Yacute;");
                htmlSpecialCharacters.Add("ý", "&yacute;");
                htmlSpecialCharacters.Add("ÿ", "&yuml;");
                htmlSpecialCharacters.Add("Þ", "&THORN;");
                htmlSpecialCharacters.Add("ß", "&szlig;");
                htmlSpecialCharacters.Add("ð", "&eth;");
                htmlSpecialCharacters.Add("þ", "&thorn;");
                htmlSpecialCharacters.Add("º", "&ordm;");
                htmlSpecialCharacters.Add("¹", "&sup1;");
                htmlSpecialCharacters.Add("²", "&sup2;");
                htmlSpecialCharacters.Add("³", "&sup3;");
                htmlSpecialCharacters.Add("½", "&frac12;");
                htmlSpecialCharacters.Add("¼", "&frac14;");
                htmlSpecialCharacters.Add("¾", "&frac34;");
                htmlSpecialCharacters.Add("\"", "&quot;");
                htmlSpecialCharacters.Add("&", "&amp;");
                htmlSpecialCharacters.Add("'", "&apos;");
                htmlSpecialCharacters.Add("‹", "&lsaquo;");
                htmlSpecialCharacters.Add("›", "&rsaquo;");
                htmlSpecialCharacters.Add("‘", "&lsquo;");
                htmlSpecialCharacters.Add("’", "&rsquo;");
                htmlSpecialCharacters.Add("“", "&ldquo;");
                htmlSpecialCharacters.Add("”", "&rdquo;");
                htmlSpecialCharacters.Add("–", "&ndash;");
                htmlSpecialCharacters.Add("—", "&mdash;");
                htmlSpecialCharacters.Add("¡", "&iexcl;");
                htmlSpecialCharacters.Add("«", "&laquo;");
                htmlSpecialCharacters.Add("\u00AD", "&shy;");
                htmlSpecialCharacters.Add("»", "&raquo;");
                htmlSpecialCharacters.Add("¿", "&iquest;");
                htmlSpecialCharacters.Add("‚", "&sbquo;");
                htmlSpecialCharacters.Add("„", "&bdquo;");
                htmlSpecialCharacters.Add("¨", "&uml;");
                htmlSpecialCharacters.Add("¯", "&masr;");
                htmlSpecialCharacters.Add("´", "&acute;");
                htmlSpecialCharacters.Add("¸", "&cedil;");
                htmlSpecialCharacters.Add("€", "&euro;");
                htmlSpecialCharacters.Add("¢", "&cent;");
                htmlSpecialCharacters.Add("£", "&pound;");
                htmlSpecialCharacters.Add("¤", "&curren;");
                htmlSpecialCharacters.Add("¥", "&yen;");
                htmlSpecialCharacters.Add("™", "&trade;");
                htmlSpecialCharacters.Add("§", "&sect;");
                htmlSpecialCharacters.Add("©", "&copy;");
                htmlSpecialCharacters.Add("ª", "&ordf;");
                htmlSpecialCharacters.Add("¬", "&not;");
                htmlSpecialCharacters.Add("®", "&reg;");
                htmlSpecialCharacters.Add("µ", "&micro;");
                htmlSpecialCharacters.Add("†", "&dagger;");
                htmlSpecialCharacters.Add("‡", "&Dagger;");
                htmlSpecialCharacters.Add("‰", "&permil;");
                htmlSpecialCharacters.Add("′", "&prime;");
                htmlSpecialCharacters.Add("″", "&Prime;");
                htmlSpecialCharacters.Add("±", "&plusmn;");
                htmlSpecialCharacters.Add("×", "&times;");
                htmlSpecialCharacters.Add("÷", "&divide;");
                htmlSpecialCharacters.Add("∂", "&part;");
                htmlSpecialCharacters.Add("∏", "&prod;");
                htmlSpecialCharacters.Add("∑", "&sum;");
                htmlSpecialCharacters.Add("√", "&radic;");
                htmlSpecialCharacters.Add("∞", "&infin;");
                htmlSpecialCharacters.Add("∫", "&int;");
                htmlSpecialCharacters.Add("∴", "&there4;");
                htmlSpecialCharacters.Add("≈", "&asymp;");
                htmlSpecialCharacters.Add("≠", "&ne;");
                htmlSpecialCharacters.Add("≡", "&equiv;");
                htmlSpecialCharacters.Add("≤", "&le;");
                htmlSpecialCharacters.Add("≥", "&ge;");
                htmlSpecialCharacters.Add("<", "&lt;");
                htmlSpecialCharacters.Add(">", "&gt;");
                htmlSpecialCharacters.Add("•", "&bull;");
                htmlSpecialCharacters.Add("¦", "&brvbar;");
                htmlSpecialCharacters.Add("°", "&deg;");
                htmlSpecialCharacters.Add("¶", "&para;");
                htmlSpecialCharacters.Add("·", "&middot;");
                htmlSpecialCharacters.Add("←", "&larr;");
                htmlSpecialCharacters.Add("↑", "&uarr;");
                htmlSpecialCharacters.Add("→", "&rarr;");
                htmlSpecialCharacters.Add("↓", "&darr;");
                htmlSpecialCharacters.Add("☎", "&phone;");
            }

            string strText = "";
            char[] chars = plainText.ToCharArray();

            for (int indCharInText = 0; indCharInText < chars.Length; indCharInText++)
            {
                if (htmlSpecialCharacters.ContainsKey(chars[indCharInText].ToString()))
                {
                    strText += htmlSpecialCharacters[chars[indCharInText].ToString()];
                }
                else
                {
                    strText += chars[indCharInText].ToString();
                }
            }

            // Pairs of spaces become two &nbsp; so runs of spaces survive HTML whitespace
            // collapsing; three spaces give "&nbsp;&nbsp;" plus one plain space. Each
            // Environment.NewLine then gets a <br> in front while the newline itself is kept; a
            // lone '\n' differs from "\r\n" and is left unchanged.
            return strText.Replace("  ", "&nbsp;&nbsp;").Replace(Environment.NewLine, "<br>" + Environment.NewLine);
        }

        /// <summary>
        /// When focus leaves the control, any user or group edit in progress is dropped by
        /// switching back to View mode, and the tab of the cancelled edit is brought to the front.
        /// Both checks run, so if both were in Edit the groups tab ends selected.
        /// </summary>
        private void UserManagerCtl_Leave(object sender, EventArgs e)
        {
            if (viewModeUser == ViewMode.Edit)
            {
                // When user control leaved when adding or deleting is in place, then cancel adding or deleting to leave the control without the groupbox
                SetViewModeUser(ViewMode.View);
                tabControlUserGroupFeature.SelectedIndex = tabControlUserGroupFeature.TabPages.IndexOf(tabPageUsers);
            }
            if (viewModeGroup == ViewMode.Edit)
            {
                // When user control leaved when adding or deleting is in place, then cancel adding or deleting to leave the control without the groupbox
                SetViewModeGroup(ViewMode.View);
                tabControlUserGroupFeature.SelectedIndex = tabControlUserGroupFeature.TabPages.IndexOf(tabPageGroups);
            }
        }

        /// <summary>
        /// Each time the control becomes visible the logged user's panel and the group management
        /// page are refreshed; becoming hidden does nothing.
        /// </summary>
        private void UserManagerCtl_VisibleChanged(object sender, EventArgs e)
        {
            // ReSharper disable once PossibleNullReferenceException
            if (((Control)sender).Visible)
            {
                ShowLoggedUser();
                ShowGroupManagementPage();
            }
        }

        /// <summary>
        /// Keeps the splitter from moving past panelLoggedInHeight by pulling a larger distance
        /// back to that limit. A limit of 0 or less, or a hidden container, disables the cap. If
        /// setting SplitterDistance raises this event again, the distance then equals the limit and
        /// the condition is false, so it does not repeat.
        /// </summary>
        private void SplitContainerLoggedIn_SplitterMoved(object sender, SplitterEventArgs e)
        {
            if (splitContainerLoggedIn.Visible && panelLoggedInHeight > 0 && splitContainerLoggedIn.SplitterDistance > panelLoggedInHeight)
            {
                splitContainerLoggedIn.SplitterDistance = panelLoggedInHeight;
            }
        }

        /// <summary>
        /// Same cap as for the logged-in splitter, using listViewUsersWidth as the limit.
        /// </summary>
        private void SplitContainerUsers_SplitterMoved(object sender, SplitterEventArgs e)
        {
            if (splitContainerUsers.Visible && listViewUsersWidth > 0 && splitContainerUsers.SplitterDistance > listViewUsersWidth)
            {
                splitContainerUsers.SplitterDistance = listViewUsersWidth;
            }
        }

        /// <summary>
        /// Same cap, using listViewGroupsWidth as the limit.
        /// </summary>
        private void SplitContainerGroups_SplitterMoved(object sender, SplitterEventArgs e)
        {
            if (splitContainerGroups.Visible && listViewGroupsWidth > 0 && splitContainerGroups.SplitterDistance > listViewGroupsWidth)
            {
                splitContainerGroups.SplitterDistance = listViewGroupsWidth;
            }
        }

        /// <summary>
        /// Same cap, using listViewFeaturesWidth as the limit.
        /// </summary>
        private void SplitContainerFeatures_SplitterMoved(object sender, SplitterEventArgs e)
        {
            if (splitContainerFeatures.Visible && listViewFeaturesWidth > 0 && splitContainerFeatures.SplitterDistance > listViewFeaturesWidth)
            {
                splitContainerFeatures.SplitterDistance = listViewFeaturesWidth;
            }
        }

        /// <summary>
        /// Same cap, using listViewFeaturesForGroupHeight as the limit.
        /// </summary>
        private void SplitContainerDependMachine_SplitterMoved(object sender, SplitterEventArgs e)
        {
            if (splitContainerDependMachine.Visible && listViewFeaturesForGroupHeight > 0 && splitContainerDependMachine.SplitterDistance > listViewFeaturesForGroupHeight)
            {
                splitContainerDependMachine.SplitterDistance = listViewFeaturesForGroupHeight;
            }
        }
    }
}
