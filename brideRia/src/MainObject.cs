/*
 * Base for the main entity classes: it holds the display name and one integer right level per
 * module, and derives visibility from the Dnc and Mde levels.
 */
using System;

namespace brideRia
{
    /// <summary>
    /// Classe de base pour les objets principales
    /// </summary>
    public class MainObject : ICloneable, IRightLevel
    {
        protected string fName;

        ///Permet de cloner l'objet
        public object Clone()
        {
            // Shallow copy: reference fields declared in subclasses, such as lists or parent
            // links, point to the same objects in the clone.
            return this.MemberwiseClone();
        }

        public string Name
        {
            get { return fName; }
            set { fName = value; }
        }



        private int fIcaRightLevel;
        private int fUsrRightLevel;
        private int fComRightLevel;
        private int fDncRightLevel;
        private int fMdeRightLevel;
        private int fMmsRightLevel;
        private int fTmsRightLevel;
        private int fIdbRightLevel;

        public int IcaRightLevel
        {
            get { return fIcaRightLevel; }
            set { fIcaRightLevel = value; }
        }

        public int UsrRightLevel
        {
            get { return fUsrRightLevel; }
            set { fUsrRightLevel = value; }
        }

        public int ComRightLevel
        {
            get { return fComRightLevel; }
            set { fComRightLevel = value; }
        }

        public int DncRightLevel
        {
            get { return fDncRightLevel; }
            set { fDncRightLevel = value; }
        }

        public int MdeRightLevel
        {
            get { return fMdeRightLevel; }
            set { fMdeRightLevel = value; }
        }

        public int MmsRightLevel
        {
            get { return fMmsRightLevel; }
            set { fMmsRightLevel = value; }
        }

        public int TmsRightLevel
        {
            get { return fTmsRightLevel; }
            set { fTmsRightLevel = value; }
        }

        public int IdbRightLevel
        {
            get { return fIdbRightLevel; }
            set { fIdbRightLevel = value; }
        }

        public bool IsVisible
        {
            // A negative level hides the module. Levels default to 0, so an object whose levels
            // were never set counts as visible. Example: Dnc -1 with Mde 0 gives true; both at -1
            // give false.
            get { return DncRightLevel >= 0 || MdeRightLevel >= 0; }
        }
    }
}
