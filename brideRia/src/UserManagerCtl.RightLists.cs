/*
 * Fills the tabs that show rights in the user manager. For a selected group, it lists the features
 * the group holds (with right number and description), the other features, and the group's users.
 * For a selected feature, it lists the groups that hold it and the groups that do not.
 * ShowRightsForGroup and ShowRightsForFeature return the dictionary they loaded, and the following
 * "Not" method uses its keys as an exclusion set, so each pair must be called in that order with
 * the same argument. Each show method rebuilds its ListView from scratch, appends the row count to
 * its tab caption and selects the first row. Selection handlers then rebuild
 * contextMenuStripChangeDroit through PrepareContextMenuStripChangeDroit.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace brideRia
{
    internal partial class UserManagerCtl : UserControl
    {
        /// <summary>Show rights for group.</summary>
        /// <returns>Dictionary of the features for the group (used for ShowNotRightsForGroup).</returns>
        private Dictionary<string, UserGroupFeature> ShowRightsForGroup(UserGroup userGroup)
        {
            // A null group leaves groupName empty: the caption and columns are still built, but
            // the list stays empty and an empty dictionary is returned.
            string groupName = "";
            if (userGroup != null)
                groupName = userGroup.Name;
            // The caption is read back at the end of the method and gets the row count appended,
            // e.g. "... (5)".
            tabPageRightsForGroup.Text = Globals.Lang.GetMsg("msg_RightFor", groupName);
            listViewFeaturesForGroup.Clear();
            listViewFeaturesForGroup.Columns.Clear();
            // Border height is the outer height minus the client height, e.g. 200 - 196 = 4. It is
            // kept in a field because ListViewFeaturesForGroup_SelectedIndexChanged adds it when
            // sizing the splitter to fit all rows.
            listViewFeaturesForGroupBorderSizeTopAndBottom = listViewFeaturesForGroup.Size.Height - listViewFeaturesForGroup.ClientSize.Height;;
            listViewFeaturesForGroup.View = View.Details;
            listViewFeaturesForGroup.MultiSelect = false;
            listViewFeaturesForGroup.GridLines = true;
            listViewFeaturesForGroup.HideSelection = false;
            // we load the features of the group in the ListView
            Dictionary<string, UserGroupFeature> featuresForGroup = new Dictionary<string, UserGroupFeature>();
            // Column order matters: the right number is sub-item index 2, which
            // ListViewFeaturesForGroup_SelectedIndexChanged parses back with int.Parse.
            listViewFeaturesForGroup.Columns.Add(Globals.Lang.GetMsg("msg_Feature"));
            listViewFeaturesForGroup.Columns.Add(Globals.Lang.GetMsg("msg_Description"));
            listViewFeaturesForGroup.Columns.Add(Globals.Lang.GetMsg("msg_RightFor", groupName));
            listViewFeaturesForGroup.Columns.Add(Globals.Lang.GetMsg("msg_RightForDescription"));
            if (userGroup != null)
            {
                // This replaces the empty dictionary created above. When the group is null, that
                // empty one is returned, so callers can still call ContainsKey on it.
                featuresForGroup = UserManager.GetUserGroupFeaturesForGroup(userGroup);
                List<ListViewItem> itemList = new List<ListViewItem>();
                foreach (KeyValuePair<string, UserGroupFeature> kvp in featuresForGroup)
                {
                    ListViewItem item = new ListViewItem(kvp.Value.Feature);
                    item.SubItems.Add(kvp.Value.Description);
                    string description = "";
                    // Only the integer right is displayed; the out description is not used here.
                    int right = UserManager.GroupRightForFeature(userGroup, kvp.Value.Feature, out description); // description is an out.
                    item.SubItems.Add(right.ToString());
                    string rightDescription = "";
                    try
                    {
                        // The right number is the key into the feature's right/description
                        // dictionary. The empty catch leaves the cell blank when the lookup
                        // throws, e.g. right 3 with only keys 0..2 defined.
                        rightDescription = UserManager.GetUserGroupFeatureRightsWithDescription(kvp.Value.Feature)[right];
                    }
                    catch
                    {
                    }
                    item.SubItems.Add(rightDescription);
                    itemList.Add(item);
                }
                if (itemList.Count > 0)
                {
                    // All rows are added in one AddRange call instead of one Add per row.
                    listViewFeaturesForGroup.Items.AddRange(itemList.ToArray());
                }
            }
            foreach (ColumnHeader item in this.listViewFeaturesForGroup.Columns)
            {
                // Each column is sized to its header text rather than to its contents.
                item.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            tabPageRightsForGroup.Text = tabPageRightsForGroup.Text + " (" + listViewFeaturesForGroup.Items.Count.ToString() + ")";
            // we select the first element
            if (listViewFeaturesForGroup.Items.Count > 0)
            {
                // With MultiSelect off, this single row becomes the only selection.
                listViewFeaturesForGroup.Items[0].Selected = true;
                // For fix blue feature line problem
                listViewFeaturesForGroup.TopItem = listViewFeaturesForGroup.Items[0]; 
            }
            return featuresForGroup;
        }
        
        /// <summary>
        /// Lists every feature from UserManager.FeatureList that is absent from featuresForGroup.
        /// That argument must be non-null whenever userGroup is non-null, which the dictionary
        /// returned by ShowRightsForGroup satisfies.
        /// </summary>
        private void ShowNotRightsForGroup(UserGroup userGroup, Dictionary<string, UserGroupFeature> featuresForGroup)
        {
            tabPageNotRightsForGroup.Text = Globals.Lang.GetMsg("msg_OtherRightsFor");
            listViewFeaturesNotForGroup.Clear();
            listViewFeaturesNotForGroup.Columns.Clear();
            listViewFeaturesNotForGroup.View = View.Details;
            listViewFeaturesNotForGroup.MultiSelect = false;
            listViewFeaturesNotForGroup.GridLines = true;
            listViewFeaturesNotForGroup.HideSelection = false;
            // we load the feature not in group 
            listViewFeaturesNotForGroup.Columns.Add(Globals.Lang.GetMsg("msg_Feature"));
            listViewFeaturesNotForGroup.Columns.Add(Globals.Lang.GetMsg("msg_Description"));
            if (userGroup != null)
            {
                // FeatureList is the full catalogue of features; the group's own features are
                // filtered out below.
                Dictionary<string, UserGroupFeature> userGroupFeatures = UserManager.FeatureList;
                List<ListViewItem> itemList = new List<ListViewItem>();
                foreach (KeyValuePair<string, UserGroupFeature> kvp in userGroupFeatures)
                {
                    // Exclusion compares the feature name with the dictionary's keys, so it relies
                    // on featuresForGroup being keyed by feature name.
                    if (!featuresForGroup.ContainsKey(kvp.Value.Feature))
                    {
                        ListViewItem item = new ListViewItem(kvp.Value.Feature);
                        item.SubItems.Add(kvp.Value.Description);
                        itemList.Add(item);
                    }
                }
                if (itemList.Count > 0)
                {
                    listViewFeaturesNotForGroup.Items.AddRange(itemList.ToArray());
                }
            }
            foreach (ColumnHeader item in this.listViewFeaturesNotForGroup.Columns)
            {
                item.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            tabPageNotRightsForGroup.Text = tabPageNotRightsForGroup.Text + " (" + listViewFeaturesNotForGroup.Items.Count.ToString() + ")";
            // we select the first element
            if (listViewFeaturesNotForGroup.Items.Count > 0)
            {
                listViewFeaturesNotForGroup.Items[0].Selected = true;
                // For fix blue feature line problem
                this.listViewFeaturesNotForGroup.TopItem = listViewFeaturesNotForGroup.Items[0];
            }
        }

        /// <summary>
        /// Lists the user names (Utilisateur) returned by UserManager.GetUsersForGroup in a single
        /// column. The list stays empty when the group is null.
        /// </summary>
        private void ShowUsersFromGroup(UserGroup userGroup, Dictionary<string, UserGroupFeature> featuresForGroup)
        {
            tabPageUsersFromGroup.Text = Globals.Lang.GetMsg("msg_Users");
            listViewFeaturesUsersFromGroup.Clear();
            listViewFeaturesUsersFromGroup.Columns.Clear();
            listViewFeaturesUsersFromGroup.View = View.Details;
            listViewFeaturesUsersFromGroup.MultiSelect = false;
            listViewFeaturesUsersFromGroup.GridLines = true;
            listViewFeaturesUsersFromGroup.HideSelection = false;
            // we load the users of the group 
            listViewFeaturesUsersFromGroup.Columns.Add(Globals.Lang.GetMsg("msg_UserTooltip"));
            if (userGroup != null)
            {
                Dictionary<string, InternalUser> userGroupFeatures = UserManager.GetUsersForGroup(userGroup);
                List<ListViewItem> itemList = new List<ListViewItem>();
                foreach (KeyValuePair<string, InternalUser> kvp in userGroupFeatures)
                {
                    // A user is skipped when its Utilisateur value appears as a key of
                    // featuresForGroup, the feature dictionary passed in by the caller.
                    if (!featuresForGroup.ContainsKey(kvp.Value.Utilisateur))
                    {
                        ListViewItem item = new ListViewItem(kvp.Value.Utilisateur);
                        itemList.Add(item);
                    }
                }
                if (itemList.Count > 0)
                {
                    listViewFeaturesUsersFromGroup.Items.AddRange(itemList.ToArray());
                }
            }
            foreach (ColumnHeader item in this.listViewFeaturesUsersFromGroup.Columns)
            {
                item.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            tabPageUsersFromGroup.Text = tabPageUsersFromGroup.Text + " (" + listViewFeaturesUsersFromGroup.Items.Count.ToString() + ")";
            // we select the first element
            if (listViewFeaturesUsersFromGroup.Items.Count > 0)
            {
                listViewFeaturesUsersFromGroup.Items[0].Selected = true;
                // For fix blue feature line problem
                this.listViewFeaturesUsersFromGroup.TopItem = listViewFeaturesUsersFromGroup.Items[0];
            }
        }


        /// <summary>
        /// Looks up the selected feature by its row text, then refreshes both feature tabs. The
        /// FeatureList indexer throws if the text is not a key. After that, the handler of the
        /// active tab is re-run so the context menu matches the new lists, and the left list's menu
        /// is rebuilt.
        /// </summary>
        private void ListViewFeatures_SelectedIndexChanged(object sender, EventArgs e)
        {
            // we show features and groupsFor the selected Feature
            UserGroupFeature userGroupFeature = null;
            if (listViewFeatures.SelectedItems.Count > 0)
            {
                userGroupFeature = UserManager.FeatureList[listViewFeatures.SelectedItems[0].Text];
            }
            // Passing the returned dictionary on is what lets ShowNotRightsForFeature exclude the
            // groups already shown in the first tab.
            Dictionary<string, UserGroup> groupsForFeature = ShowRightsForFeature(userGroupFeature);
            ShowNotRightsForFeature(userGroupFeature, groupsForFeature);
            // Only tabs 0 and 1 have a handler; any other index leaves the change-right menu as it
            // was. Both handlers ignore sender and e, so null is passed.
            switch (tabControlRightsForFeature.SelectedIndex)
            {
                case 0:
                    ListViewGroupsForFeature_SelectedIndexChanged(null, null);
                    break;
                case 1:
                    ListViewGroupsNotForFeature_SelectedIndexChanged(null, null);
                    break;
            }
            // Runs last, after the right-hand lists and their menu are rebuilt.
            PrepareContextMenuStripListViewLeft(listViewFeatures);
        }

        /// <summary>
        /// Lists each group holding the feature with its right number and right description, in
        /// three columns. The returned dictionary of groups, keyed by group name, feeds
        /// ShowNotRightsForFeature.
        /// </summary>
        private Dictionary<string, UserGroup> ShowRightsForFeature(UserGroupFeature userGroupFeature)
        {
            // A null feature gives an empty name, used in the caption and the right column header.
            string featureName = userGroupFeature != null ? userGroupFeature.Feature : string.Empty;

            tabPageRightsForFeature.Text = Globals.Lang.GetMsg("msg_GroupsFor", featureName);
            listViewGroupsForFeature.Clear();
            listViewGroupsForFeature.Columns.Clear();
            listViewGroupsForFeature.View = View.Details;
            listViewGroupsForFeature.MultiSelect = false;
            listViewGroupsForFeature.GridLines = true;
            listViewGroupsForFeature.HideSelection = false;
            // we load the groups of the feature in the ListView
            Dictionary<string, UserGroup> groupsForFeature = UserManager.GetGroupsForUserGroupFeature(userGroupFeature);
            listViewGroupsForFeature.Columns.Add(Globals.Lang.GetMsg("msg_Group"));
            listViewGroupsForFeature.Columns.Add(Globals.Lang.GetMsg("msg_RightFor", featureName));
            listViewGroupsForFeature.Columns.Add(Globals.Lang.GetMsg("msg_RightForDescription"));
            List<ListViewItem> itemList = new List<ListViewItem>();
            foreach (KeyValuePair<string, UserGroup> kvp in groupsForFeature)
            {
                ListViewItem item = new ListViewItem(kvp.Value.Name);
                string description = "";
                // The current right of this group for the feature. Its out description is
                // discarded, as in ShowRightsForGroup.
                int right = UserManager.GroupRightForFeature(kvp.Value, userGroupFeature.Feature, out description); // description is an out.
                item.SubItems.Add(right.ToString());
                string rightDescription = "";
                try
                {
                    // Same lookup as in ShowRightsForGroup. A right number with no description
                    // leaves the third column blank instead of throwing.
                    rightDescription = UserManager.GetUserGroupFeatureRightsWithDescription(featureName)[right];
                }
                catch
                {
                }
                item.SubItems.Add(rightDescription);
                itemList.Add(item);
            }
            if (itemList.Count > 0)
            {
                listViewGroupsForFeature.Items.AddRange(itemList.ToArray());
            }
            foreach (ColumnHeader item in this.listViewGroupsForFeature.Columns)
            {
                item.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            // The caption gets the number of groups listed, e.g. "... (3)".
            tabPageRightsForFeature.Text = tabPageRightsForFeature.Text + " (" + listViewGroupsForFeature.Items.Count.ToString() + ")";
            // we select the first element
            if (listViewGroupsForFeature.Items.Count > 0)
            {
                listViewGroupsForFeature.Items[0].Selected = true;
                // For fix blue feature line problem
                this.listViewGroupsForFeature.TopItem = listViewGroupsForFeature.Items[0]; 
            }
            return groupsForFeature;
        }
        
        /// <summary>
        /// Lists every group from UserManager.GetGroups whose name is not a key of
        /// groupsForFeature, in a single column. With no feature selected, the list stays empty.
        /// </summary>
        private void ShowNotRightsForFeature(UserGroupFeature userGroupFeature, Dictionary<string, UserGroup> groupsForFeature)
        {
            tabPageNotRightsForFeature.Text = Globals.Lang.GetMsg("msg_OtherGroupsFor");
            listViewGroupsNotForFeature.Clear();
            listViewGroupsNotForFeature.Columns.Clear();
            listViewGroupsNotForFeature.View = View.Details;
            listViewGroupsNotForFeature.MultiSelect = false;
            listViewGroupsNotForFeature.GridLines = true;
            listViewGroupsNotForFeature.HideSelection = false;
            // we load the groups not in feature 
            listViewGroupsNotForFeature.Columns.Add(Globals.Lang.GetMsg("msg_Group"));
            if (userGroupFeature != null)
            {
                Dictionary<string, UserGroup> userGroups = UserManager.GetGroups();
                List<ListViewItem> itemList = new List<ListViewItem>();
                foreach (KeyValuePair<string, UserGroup> kvp in userGroups)
                {
                    // The exclusion relies on groupsForFeature being keyed by group name.
                    if (!groupsForFeature.ContainsKey(kvp.Value.Name))
                    {
                        ListViewItem item = new ListViewItem(kvp.Value.Name);
                        itemList.Add(item);
                    }
                }
                if (itemList.Count > 0)
                {
                    listViewGroupsNotForFeature.Items.AddRange(itemList.ToArray());
                }
            }
            foreach (ColumnHeader item in this.listViewGroupsNotForFeature.Columns)
            {
                item.AutoResize(ColumnHeaderAutoResizeStyle.HeaderSize);
            }
            tabPageNotRightsForFeature.Text = tabPageNotRightsForFeature.Text + " (" + listViewGroupsNotForFeature.Items.Count.ToString() + ")";
            // we select the first element
            if (listViewGroupsNotForFeature.Items.Count > 0)
            {
                listViewGroupsNotForFeature.Items[0].Selected = true;
                // For fix blue feature line problem
                this.listViewGroupsNotForFeature.TopItem = listViewGroupsNotForFeature.Items[0];
            }
        }

        /// <summary>
        /// The group comes from the selected row of ListViewGroups, the feature from this list. The
        /// menu offers a no-right entry because the group already holds these features. The
        /// machine-dependent control is reset first so that stale values do not remain when the
        /// method returns early.
        /// </summary>
        private void ListViewFeaturesForGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            string groupName = ListViewGroups.SelectedItems.Count > 0 ? ListViewGroups.SelectedItems[0].Text : string.Empty;
            // Reads column index 2, filled with right.ToString() in ShowRightsForGroup, so the
            // parse round-trips; 0 when nothing is selected.
            int droit = listViewFeaturesForGroup.SelectedItems.Count > 0 ? int.Parse(listViewFeaturesForGroup.SelectedItems[0].SubItems[2].Text) : 0;
            PrepareContextMenuStripChangeDroit(listViewFeaturesForGroup, groupName, true);
            // Dependance machine dans la nouvelle version
            userManagerDependMachineCtl1.UserGroup = null;
            userManagerDependMachineCtl1.UserGroupFeature = null;
            string featureName = listViewFeaturesForGroup.SelectedItems.Count > 0 ? listViewFeaturesForGroup.SelectedItems[0].Text : string.Empty;
            // With no feature selected, the machine panel is hidden.
            if (featureName == "")
            {
                splitContainerDependMachine.Panel2Collapsed = true;
                return;
            }
            UserGroupFeature userGroupFeature = UserManager.GetUserGroupFeature(featureName);
            // A feature name unknown to UserManager also hides the panel.
            if (userGroupFeature == null)
            {
                splitContainerDependMachine.Panel2Collapsed = true;
                return;
            }
            // Si FeatureName nécessite le choix des postes
            if (userGroupFeature.DependMachine)
            {
                // Only features flagged DependMachine open the second panel, where machines are
                // chosen.
                splitContainerDependMachine.Panel2Collapsed = false;
                // The splitter is first moved to its minimum before the height is computed and
                // applied below.
                splitContainerDependMachine.SplitterDistance = splitContainerDependMachine.Panel1MinSize;
                listViewFeaturesForGroupHeight = 0;
                // Height needed to show every row: bottom of the last row, plus the border size
                // stored by ShowRightsForGroup, plus one row height. For example 120 + 4 + 17 =
                // 141. Items is non-empty here because a row is selected.
                listViewFeaturesForGroupHeight += listViewFeaturesForGroup.Items[listViewFeaturesForGroup.Items.Count - 1].Bounds.Bottom;
                listViewFeaturesForGroupHeight += listViewFeaturesForGroupBorderSizeTopAndBottom;
                listViewFeaturesForGroupHeight += listViewFeaturesForGroup.TopItem.Bounds.Height;
                splitContainerDependMachine.SplitterDistance = listViewFeaturesForGroupHeight;
                // The dependent control receives the group, the feature and the group's current
                // right, parsed above.
                userManagerDependMachineCtl1.UserGroup = UserManager.GetGroup(groupName);
                userManagerDependMachineCtl1.UserGroupFeature = userGroupFeature;
                // Set after UserGroup and UserGroupFeature, so all three describe the same
                // selection.
                userManagerDependMachineCtl1.droit = droit;
            }
            else
            {
                splitContainerDependMachine.Panel2Collapsed = true;
            }
        }

        /// <summary>
        /// No no-right entry here: the group holds none of these features, so removing a right does
        /// not apply.
        /// </summary>
        private void ListViewFeaturesNotForGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            string groupName = ListViewGroups.SelectedItems.Count > 0 ? ListViewGroups.SelectedItems[0].Text : string.Empty;
            PrepareContextMenuStripChangeDroit(listViewFeaturesNotForGroup, groupName, false);
        }

        private void ListViewFeaturesUsersFromGroup_SelectedIndexChanged(object sender, EventArgs e)
        {
            string groupName = ListViewGroups.SelectedItems.Count > 0 ? ListViewGroups.SelectedItems[0].Text : string.Empty;
            // The selected row of this list holds a user name, which
            // PrepareContextMenuStripChangeDroit reads as its feature name.
            PrepareContextMenuStripChangeDroit(listViewFeaturesUsersFromGroup, groupName, false);
        }

        private void ListViewGroupsForFeature_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Here the feature is taken from the selected row of the left listViewFeatures, and
            // the group from this tab's selected row.
            string groupName = listViewGroupsForFeature.SelectedItems.Count > 0 ? listViewGroupsForFeature.SelectedItems[0].Text : string.Empty;
            PrepareContextMenuStripChangeDroit(listViewFeatures, groupName, true);
        }

        private void ListViewGroupsNotForFeature_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Same as the handler above, but the group comes from the tab of groups not holding
            // the feature.
            string groupName = listViewGroupsNotForFeature.SelectedItems.Count > 0 ? listViewGroupsNotForFeature.SelectedItems[0].Text : string.Empty;
            PrepareContextMenuStripChangeDroit(listViewFeatures, groupName, true);
        }

        /// <param name="addMenuNoRight">Doit ajouter la possibilité d'avoir aucun droit dans la liste du menu ?</param>
        private void PrepareContextMenuStripChangeDroit(ListView listViewFeature, string groupName, bool addMenuNoRight)
        {
            // The menu is emptied on every call, so it stays empty when the user lacks the right
            // or when no feature or group is selected.
            contextMenuStripChangeDroit.Items.Clear();
            // Entries are built only when the logged-in user holds FEATURE_USR_RIGHT_SEE_MODIF_ALL
            // on "UsrRight".
            if (myUserLogin.HasRightForFeature("UsrRight", UserManager.FEATURE_USR_RIGHT_SEE_MODIF_ALL))
            {
                // The feature name is the first column of the given list's selected row.
                string featureName = listViewFeature.SelectedItems.Count > 0 ? listViewFeature.SelectedItems[0].SubItems[0].Text : string.Empty;
                if (featureName != "" && groupName != "")
                {
                    string menuText = Globals.Lang.GetMsg("mnu_ChangeGroupRightForFeature", groupName, featureName);
                    string description = "";
                    // The group's current right for the feature decides which entries are left out
                    // below.
                    int right = UserManager.GroupRightForFeature(UserManager.GetGroup(groupName), featureName, out description); // description is an out.
                    int keyRight;
                    string descriptionRight = "";
                    // Dans le cas de la fonction DNC Right, le rightNoRight n'est pas 0 mais -1 : on va chercher le bon droit
                    int rightNoRight = featureName.Equals("DncRight") || featureName.Equals("MdeRight") ? -1 : 0;
                    // On ne peut retirer ce droit si le droit est déjà d'aucun droit. Ce qui n'est pas le cas des machines
                    if (addMenuNoRight && right != rightNoRight)
                    {
                        // The no-right value is -1 for DncRight and MdeRight and 0 for other
                        // features. For example, DncRight at right 2 gets an entry keyed -1, while
                        // a group already at its no-right value gets none. Its text always uses
                        // FeatureRightDescription_0.
                        keyRight = rightNoRight;
                        descriptionRight = Globals.Lang.GetMsg("FeatureRightDescription_0");
                        ToolStripItem temStripItem = contextMenuStripChangeDroit.Items.Add(menuText + " " + keyRight.ToString() + ": " + descriptionRight);
                        // The Tag joins "ChangeRight", the new right, the feature and the group
                        // with TAG_NEXT_ELEMENT. ContextMenuDroitItem_Click receives these values
                        // through the clicked item in this order.
                        temStripItem.Tag = "ChangeRight" + TAG_NEXT_ELEMENT + keyRight.ToString() + TAG_NEXT_ELEMENT+ featureName + TAG_NEXT_ELEMENT + groupName;
                        temStripItem.Click += new EventHandler(ContextMenuDroitItem_Click);
                    }
                    // Adds one entry per right defined for the feature, except the group's current
                    // right. For example, with rights 0..2 and current right 1, entries for 0 and
                    // 2 are added.
                    foreach (KeyValuePair<int, string> kvpKeyRight in UserManager.GetUserGroupFeatureRightsWithDescription(featureName))
                    {
                        keyRight = kvpKeyRight.Key;
                        descriptionRight = kvpKeyRight.Value;
                        // On ne peut pas affecter le droit déjà utilisé
                        if (right != keyRight)
                        {
                            // Entry text reads: menu text, a space, the right number, a colon,
                            // then the description.
                            ToolStripItem temStripItem = contextMenuStripChangeDroit.Items.Add(menuText + " " + keyRight.ToString() + ": " + descriptionRight);
                            temStripItem.Tag = "ChangeRight" + TAG_NEXT_ELEMENT + keyRight.ToString() + TAG_NEXT_ELEMENT + featureName + TAG_NEXT_ELEMENT + groupName;
                            temStripItem.Click += new EventHandler(ContextMenuDroitItem_Click);
                        }
                    }
                }
            }            
        }


    }
}
