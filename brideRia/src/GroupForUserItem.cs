
/*
 * Holds one user-to-group membership row: the user's ID with one group's ID, name and description,
 * all fixed by the constructor and only readable afterward through getters.
 */
namespace brideRia
{
    class GroupForUserItem
    {
        int fUserID;
        public int UserID
        {
            get { return fUserID; }
        }
        int fGroupID;
        public int GroupID
        {
            get { return fGroupID; }
        }
        string fGroupName;
        public string GroupName
        {
            get { return fGroupName; }
        }
        string fGroupDescription;
        public string GroupDescription
        {
            get { return fGroupDescription; }
        }
        /// <summary>
        /// Copies the arguments as given, with no checks, so null or empty name and description are
        /// kept and returned unchanged.
        /// </summary>
        public GroupForUserItem(int userID, int groupID, string groupName, string groupDescription)
        {
            fUserID = userID;
            fGroupID = groupID;
            fGroupName = groupName;
            fGroupDescription = groupDescription;
        }

    }
}
