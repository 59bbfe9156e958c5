/*
 * Holds user and feature records, and the UserLogin facade through which callers query the logged
 * user and their right levels. Right queries go to the static UserManager, and only when ICAMUsers
 * is TRUE or AD; in other modes a level reads as 0. The password-confirm variants first make the
 * current user log in again through UserManager.Login. They show a message box when that login is
 * cancelled or wrong, or when the right is too low. Descriptions are localized strings built from
 * the keys FeatureDescription_ and FeatureRightDescription_, followed by the feature and the
 * level.
 */
using System;
using System.Collections.Generic;

namespace brideRia
{
    internal class InternalUser
    {
        private int fID;
        private string fUtilisateur;
        private string fPassword;
        private Guid fGuid;
        private bool fActive;

        #region Proprietes

        public int ID
        {
            get { return fID; }
            set { fID = value; }
        }

        public string Utilisateur
        {
            get { return fUtilisateur; }
            set { fUtilisateur = value; }
        }

        public string Password
        {
            get { return fPassword; }
            set { fPassword = value; }
        }

        public Guid Guid
        {
            get { return fGuid; }
            set { fGuid = value; }
        }

        public bool Active
        {
            get { return fActive; }
            set { fActive = value; }
        }
        #endregion

        public InternalUser(int id, string utilisateur, string password, bool active, Guid guid)
        {
            ID = id;
            Utilisateur = utilisateur;
            Password = password;
            Active = active;
            Guid = guid;
        }

        /// <summary>
        /// Compares ID, Password and Utilisateur only; Guid and Active are ignored, and a null
        /// argument gives false. This is an overload taking InternalUser, so object.Equals and
        /// GetHashCode are not affected.
        /// </summary>
        public bool Equals(InternalUser user)
        {
            bool areEquals = false;
            if (user != null)
            {
                areEquals = user.ID.Equals(ID) && user.Password.Equals(Password) && user.Utilisateur.Equals(Utilisateur);
            }
            return areEquals;
        }
    }

    internal class UserGroupFeature
    {
        private int fID;
        private string fFeature;
        private int fMaxRight;
        private bool fDependMachine;

        #region Proprietes

        public int ID
        {
            get { return fID; }
            set { fID = value; }
        }

        public int MaxRight
        {
            get { return fMaxRight; }
            set { fMaxRight = value; }
        }

        public string Feature
        {
            get { return fFeature; }
            set { fFeature = value; }
        }

        public bool DependMachine
        {
            get { return fDependMachine; }
            set { fDependMachine = value; }
        }

        /// <summary>
        /// Looked up in the current language on every read, under the key FeatureDescription_
        /// followed by Feature.
        /// </summary>
        public string Description
        {
            get { return Globals.Lang.GetMsg("FeatureDescription_" + Feature); }
        }
		#endregion

		/// <summary>
		/// MaxRight is not set here and stays 0 until assigned.
		/// </summary>
		public UserGroupFeature(int id, string feature,bool DependMachine)
        {
            ID = id;
            Feature = feature;
            fDependMachine = DependMachine;
        }
    }

    public class UserLogin
    {
        public delegate void LoggedUserChangedHandler();

        /// <summary>
        /// Raised by OnLoggedUserChanged, which does nothing when there are no subscribers.
        /// </summary>
        public event LoggedUserChangedHandler LoggedUserChanged;

        /// <summary>
        /// UserManager.Login returns one of these, and the confirm methods below handle each value.
        /// </summary>
        public enum LoginResult { LoginCanceled = 0, LoginOK = 1, LoginWrong = 2 }

        internal UserLogin()
        {
        }

        /// <summary>
        /// Reads and writes the static UserManager.ICAMUsers, so all UserLogin objects share one
        /// mode.
        /// </summary>
        public Enumerations.UserType ICAMUsers
        {
            get { return UserManager.ICAMUsers; }
            set { UserManager.ICAMUsers = value; }
        }

        internal void OnLoggedUserChanged()
        {
            if (LoggedUserChanged != null)
            {
                LoggedUserChanged();
            }
        }

        /// <summary>
        /// Falls back to the localized msg_NotLoggedIn text when nobody is logged in; the message
        /// boxes below pass this value as a format argument even in that case.
        /// </summary>
        public string LoggedUserName
        {
            get
            {
                if (UserManager.LoggedUser != null)
                {
                    return UserManager.LoggedUser.Utilisateur;
                }
                return Globals.Lang.GetMsg("msg_NotLoggedIn");
            }
        }

        public bool IsUserConnected
        {
            get
            {
                return (UserManager.LoggedUser != null);
            }
        }

        public string MsgUser
        {
            get { return Globals.Lang.GetMsg("msg_User"); }
        }

        

		/// <summary>
		/// Example: feature XRight with right 2 gives the XRight description, then ": 2 ", then the
		/// text for FeatureRightDescription_XRight_2. A right of 0 uses
		/// FeatureRightDescription_DncRight_0 or FeatureRightDescription_MdeRight_0 for those two
		/// features. Any other feature at 0, and any feature at a negative level, uses the generic
		/// FeatureRightDescription_0.
		/// </summary>
		public string GetRightDescriptionForFeature(string feature, int right) 
		{
			string desc = (Globals.Lang.GetMsg("FeatureDescription_" + feature) + ": " + right.ToString()+" ");

			if (right > 0)
			{
				desc += Globals.Lang.GetMsg("FeatureRightDescription_" + feature + "_" + right.ToString());
			}
			// POUR LES DNC ET LES MDE : right = 0 est différent de aucun droit exceptionellement (mention "Lancement DNC interdit")
			else if (right == 0 && (feature.Equals("DncRight") || feature.Equals("MdeRight")))
			{
				desc += Globals.Lang.GetMsg("FeatureRightDescription_" + feature + "_" + right.ToString());
			}
			else
			// Quand right <= 0 => Pas de droits pour tous sauf pour les features exceptionelles (DNC, MDE)
			{
				desc += Globals.Lang.GetMsg("FeatureRightDescription_0");
			}
			return desc;
		}

		public int GetRightForFeature(string feature)
		{
			return GetRightForFeature(feature, string.Empty);
		}
		/// <summary>
		/// Outside TRUE and AD modes the level is 0, so HasRightForFeature then succeeds only when
		/// the minimum asked for is 0 or less. The error text from UserManager is discarded.
		/// </summary>
		public int GetRightForFeature(string feature, string wantedServerMachine)
		{
			if (ICAMUsers.Equals(Enumerations.UserType.TRUE) || ICAMUsers.Equals(Enumerations.UserType.AD) )
			{
				string msgErr;
				return UserManager.UserRightForFeature(UserManager.LoggedUser, feature, out msgErr,wantedServerMachine);
			}
			else
			{
				return 0;
			}
		}

		public int GetRightForFeatureWithPasswordConfirm(string feature, string title, string message)
		{
			return GetRightForFeatureWithPasswordConfirm(feature, title, message, string.Empty);
		}

        /// <summary>
        /// Permet de demander le mot de passe de l'utilisateur en cours à des fin de vérification de niveau d'habilitation
        /// </summary>
        /// <param name="rightType">type d'habilitation</param>
        /// <param name="title">en-tête du message</param>
        /// <param name="message">message</param>
        /// <returns>indique si le niveau d'habilitation est vérifié</returns>
        public bool PasswordConfirm(Enumerations.RightType rightType, string title, string message)
        {
            // True only when the logged user passes UserManager.Login. With nobody logged in, no
            // prompt appears, the cancelled-action message is shown and false is returned. Unlike
            // the methods below, this one does not check the ICAMUsers mode.
            bool retVal = false;

            if (IsUserConnected)
            {
                switch (UserManager.Login(false, title, message))
                {
                    case LoginResult.LoginOK:
                        retVal = true;
                        break;
                    case LoginResult.LoginCanceled:
                        System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ActionCanceled", LoggedUserName), title,
                            System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                        break;
                    case LoginResult.LoginWrong:
                        System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_WrongPasswordFor", LoggedUserName), title,
                            System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                        break;
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ActionCanceled", LoggedUserName), title,
                        System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
            }

            return retVal;
        }

		public int GetRightForFeatureWithPasswordConfirm(string feature, string title, string message, string wantedServerMachine) 
		{


			// Stays 0 outside TRUE and AD modes, when nobody is logged in, or when the login is
			// cancelled or wrong; only a successful login reads the real level.
			int retVal = 0;
			if (ICAMUsers.Equals(Enumerations.UserType.TRUE) || ICAMUsers.Equals(Enumerations.UserType.AD) )
			{
				if (IsUserConnected)
				{
					switch (UserManager.Login(false, title, message))
					{
						case LoginResult.LoginOK:
							string msgErr;
							retVal = UserManager.UserRightForFeature(UserManager.LoggedUser, feature, out msgErr,wantedServerMachine);
							break;
						case LoginResult.LoginCanceled:
							System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ActionCanceled", LoggedUserName), title,
								System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
							break;
						case LoginResult.LoginWrong:
							System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_WrongPasswordFor", LoggedUserName), title,
								System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							break;
						}
					}
				else
				{
					System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ActionCanceled", LoggedUserName), title,
							System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
                
			} 
			
			return retVal;
		}

		public bool HasRightForFeature(string feature, int minimumWantedRight)
		{
			return HasRightForFeature(feature, minimumWantedRight, "");
		}
		public bool HasRightForFeature(string feature, int minimumWantedRight, string wantedServerMachine)
		{
			return (GetRightForFeature(feature,wantedServerMachine) >= minimumWantedRight);
		}
		public bool HasRightForFeatureWithPasswordConfirm(string feature, int minimumWantedRight, string title, string message)
        {
            return HasRightForFeatureWithPasswordConfirm(feature, minimumWantedRight, title, message, "");
        }
		public bool HasRightForFeatureWithPasswordConfirm(string feature, int minimumWantedRight, string title, string message,string wantedServerMachine)
        {
            // Returns false without any prompt outside TRUE and AD modes. Unlike
            // GetRightForFeatureWithPasswordConfirm, it does not test IsUserConnected before
            // prompting.
            bool retVal = false;

			int userRight = 0;
			int MinRightFeatureExceptional = 0;
			if (ICAMUsers.Equals(Enumerations.UserType.TRUE) || ICAMUsers.Equals(Enumerations.UserType.AD) )
			{
				switch (UserManager.Login(false, title, message))
				{
					case LoginResult.LoginOK:
						string msgErr;
						 userRight = UserManager.UserRightForFeature(UserManager.LoggedUser, feature, out msgErr, wantedServerMachine);
						 // For DncRight and MdeRight the cutoff is -1, so a level of 0 is printed
						 // with its own description; for other features, 0 or below prints
						 // msg_NoRights. Example: DncRight, user level 0, wanted level 1. The box
						 // lists "0 " plus FeatureRightDescription_DncRight_0 for the user, and "1
						 // " plus FeatureRightDescription_DncRight_1 for the action.
						 MinRightFeatureExceptional = (feature.Equals("DncRight") || feature.Equals("MdeRight")) ? -1 : 0;
						if (userRight >= minimumWantedRight)
						{
							retVal = true;
						}
						else
						{
							string descRight = Globals.Lang.GetMsg("FeatureDescription_" + feature) + " ("+feature+"):";
							descRight += ("\n      -" + Globals.Lang.GetMsg("msg_RightFor", LoggedUserName) + ": ");
							descRight += userRight > MinRightFeatureExceptional ? 
								(userRight.ToString()+" "+ Globals.Lang.GetMsg("FeatureRightDescription_"+feature+"_"+userRight.ToString())):
								Globals.Lang.GetMsg("msg_NoRights");

							descRight += ("\n      -"+Globals.Lang.GetMsg("msg_RightFor", title) + ": ");
							descRight += minimumWantedRight > MinRightFeatureExceptional ? 
									(minimumWantedRight.ToString()+" "+ Globals.Lang.GetMsg("FeatureRightDescription_"+feature+"_"+minimumWantedRight.ToString())):
									Globals.Lang.GetMsg("msg_NoRights");


							// The title is used both as the box caption and as the name in the
							// second msg_RightFor line.
							System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_NorRightFor", LoggedUserName)+"\n\n"+descRight, title,
								System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
						}

						break;
					case LoginResult.LoginCanceled:
						System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_ActionCanceled", LoggedUserName), title,
							System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
						break;
					case LoginResult.LoginWrong:
						System.Windows.Forms.MessageBox.Show(Globals.Lang.GetMsg("msg_WrongPasswordFor", LoggedUserName), title,
							System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
						break;
				}
			}
            return retVal;
        }

        /// <summary>
        /// Outside TRUE and AD modes an empty dictionary is returned. In those modes the lookup
        /// reads the logged user's name, so a user must be logged in.
        /// </summary>
        public Dictionary<string, Dictionary<string, int>> GetServerFeatureMachineRightLevelDict(Dictionary<string, List<string>> serverPotCommunsDict)
        {
            if (ICAMUsers.Equals(Enumerations.UserType.TRUE) || ICAMUsers.Equals(Enumerations.UserType.AD) )
            {
                return UserManager.GetServerFeatureMachineRightLevelDict(UserManager.LoggedUser.Utilisateur, serverPotCommunsDict);
            }
            return new Dictionary<string, Dictionary<string, int>>();
        }
	}
}
