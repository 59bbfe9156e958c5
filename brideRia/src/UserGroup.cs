
/*
 * Plain data holder for a user group's ID, name and description, with a value comparison over all
 * three fields.
 */
namespace brideRia
{
    class UserGroup
    {
        private int fID;
        public int ID
        {
            get { return fID; }
            set { fID = value; }
        }

        private string fName = "";
        public string Name
        {
            get { return fName; }
            set { fName = value; }
        }

        private string fDescription = "";
        public string Description
        {
            get { return fDescription; }
            set { fDescription = value; }
        }

        public UserGroup(int id, string name, string description)
        {
            this.ID = id;
            this.Name = name;
            this.Description = description;
        }

        /// <summary>
        /// Returns true only when ID, Name and Description all match; a null argument gives false.
        /// This is an overload rather than an override of object.Equals, so hashing collections and
        /// object-typed comparisons still use reference equality.
        /// </summary>
        public bool Equals(UserGroup userGroup)
        {
            bool areEquals = false;

            if (userGroup != null)
            {
                areEquals = userGroup.ID.Equals(this.ID)
                            &&
                            userGroup.Name.Equals(this.Name)
                            &&
                            userGroup.Description.Equals(this.Description);
            }

            return areEquals;
        }
    }
}
