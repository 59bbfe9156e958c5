
/*
 * Holds one group's right level on one named feature, plus a concerned-machines string, all set
 * once by the constructor and exposed read-only.
 */
namespace brideRia
{
    class GroupRightForFeatureItem
    {
        int fGroupID;
        public int GroupID
        {
            get { return fGroupID; }
        }

        string fFeature;
        public string Feature
        {
            get { return fFeature; }
        }
        int fRightLevel;
        public int RightLevel
        {
            get { return fRightLevel; }
        }
        string fConcernedMachines;
        public string ConcernedMachines
        {
            get { return fConcernedMachines; }
        }
        /// <summary>
        /// Stores the values unvalidated: rightLevel may be any int, including negative, and
        /// feature or concernedMachines may be null or empty; no field changes after construction.
        /// </summary>
        public GroupRightForFeatureItem(int groupID, string feature
                                     , int rightLevel, string concernedMachines)
        {
            fGroupID = groupID;
            fFeature = feature;
            fRightLevel = rightLevel;
            fConcernedMachines = concernedMachines;
        }

    }
}
