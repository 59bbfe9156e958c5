/*
 * Keeps the application's users, groups and per-feature group rights in the IcamNet database and
 * reads them back. Queries go through Globals.DbManager, writes through Globals.DbConnector, and
 * both use bound parameters. FeatureList registers the protected features in memory, and their IDs
 * stay 0 until GetFeatureIDs matches or inserts rows in T_UserGroupFeature, so it must run before
 * any method that binds a feature ID. Rights are granted to groups, so UserRightForFeature walks a
 * user's groups through GetGroupsForUser and GroupRightForFeature, and both serve lists cached for
 * ten seconds. Most methods that change groups, memberships or rights call ResetLoadedLists before
 * writing, so the next read reloads. CreateUserRightList and GetServerFeatureMachineRightLevelDict
 * expand the groups' machine lists into the highest level per server, atelier or machine.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using System.Windows.Forms;
using syreTix;
using brideRia.Enumerations;

namespace brideRia
{
    internal static class UserManager
    {
        /// <summary>
        /// Selects how rights are resolved, and only TRUE and AD enable group rights. With FALSE,
        /// the initial value, CreateUserRightList does nothing. GroupRightForFeature and
        /// UserRightForFeature then return the 'none' level for every call: -1 for DNC and MDE, 0
        /// for every other feature.
        /// </summary>
        public static UserType ICAMUsers = UserType.FALSE;
        // Constants

        #region[User Group Features]
        static Dictionary<string, UserGroupFeature> fFeatureList = null;

        /// <summary>
        /// Built on the first read and then kept, so later reads return the same instance, whose
        /// entries GetFeatureIDs changes to hold database IDs. Each entry holds the feature key,
        /// whether its right is limited to listed machines (here only DNC and MDE) and the highest
        /// level it can grant: 1 for ICA, 3 for the others.
        /// GetUserGroupFeatureRightsWithDescription builds the selectable levels from these maxima.
        /// </summary>
        public static Dictionary<string, UserGroupFeature> FeatureList
        {
            get
            {
                if (fFeatureList == null)
                {
                    fFeatureList = new Dictionary<string, UserGroupFeature>();

                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_ICA, false, 1);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_USR, false, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_DNC, true, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_MDE, true, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_COM, false, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_MMS, false, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_TMS, false, 3);
                    addNewUserGroupFeatureToDictionnary(fFeatureList, FEATURE_IDB, false, 3);
                }

                return fFeatureList;
            }
        }

        /// <summary>
        /// A null list, a null or empty key, or a key already present shows a modal error box and
        /// returns without adding anything, so a bad registration is reported at run time rather
        /// than thrown. The new entry's ID is 0 until GetFeatureIDs sets it. A MaxRight of zero or
        /// below is raised to 1, so every feature offers at least one level: MaxRight 0 becomes 1,
        /// and MaxRight 3 stays 3.
        /// </summary>
        private static void addNewUserGroupFeatureToDictionnary(Dictionary<string, UserGroupFeature> featureList, string feature, bool DependMachine, int MaxRight)
        {
            if (featureList == null)
            {
                MessageBox.Show("Bad Programmer, give a featureList to use addNewUserGroupFeatureToDictionnary", "Error");
                return;
            }

            if ((feature == null) || (feature == ""))
            {
                MessageBox.Show("Bad Programmer, give a feature to use addNewUserGroupFeatureToDictionnary", "Error");
                return;
            }

            if (featureList.ContainsKey(feature))
            {
                MessageBox.Show("Bad Programmer, do not use twice addNewUserGroupFeatureToDictionnary with te same feature '" + feature + "'", "Error");
                return;
            }
            UserGroupFeature UGF = new UserGroupFeature(0, feature, DependMachine);
            if (MaxRight <= 0)
                UGF.MaxRight = 1;
            else
                UGF.MaxRight = MaxRight;
            featureList.Add(UGF.Feature, UGF);
        }

        /// <summary>
        /// Liste des fonctionnalités protégées par les droits associées au gestionnaire d'utilisateur et à chaque fonctionnalité sa valeur du level max.
        /// </summary>
        public const string FEATURE_ICA = "IcaRight";
        public const string FEATURE_USR = "UsrRight";
        public const string FEATURE_DNC = "DncRight";
        public const string FEATURE_MDE = "MdeRight";
        public const string FEATURE_COM = "ComRight";
        public const string FEATURE_MMS = "MmsRight";
        public const string FEATURE_TMS = "TmsRight";
        public const string FEATURE_IDB = "IdbRight";

        /// <summary>
        /// Level values for the ICA and USR features. They lie within the MaxRight registered for
        /// those features in FeatureList (1 and 3), and UserRightForFeature returns such integers,
        /// where 0 means no right.
        /// </summary>
        public const int FEATURE_ICA_RIGHT_ADMIN = 1;
        public const int FEATURE_USR_RIGHT_SEE_ONLY = 1;
        public const int FEATURE_USR_RIGHT_SEE_MODIF_USR = 2;
        public const int FEATURE_USR_RIGHT_SEE_MODIF_ALL = 3;

        #endregion

        #region[Default]
        /// <summary>
        /// Names of the built-in administrator, default group and default accounts.
        /// LookForDefaultAccountCreation uses DEFAULT_GROUP_NAME and DEFAULT_USER_FIRST_PASSWORD
        /// when it creates an account for a Windows login.
        /// </summary>
        public const string ADMIN_GROUP_NAME = "Administrators";
        private const string ADMIN_GROUP_DESCRIPTION = "Administrators group.";
        public const string ADMIN_USER_NAME = "admin";
        private const string ADMIN_USER_FIRST_PASSWORD = "admin";

        /// <summary>
        /// GetUsers, GetUsersForGroup and GetUsersNotForGroup filter this account name out through
        /// a bound parameter. GetGroupsForUsers filters the same text written literally into its
        /// SQL, so a rename must change both places.
        /// </summary>
        public const string PRILEVEL_USER_NAME = "prilevel";
        private const string PRILEVEL_USER_FIRST_PASSWORD = "maci";

        public const string DEFAULT_GROUP_NAME = "DefaultGroup";
        private const string DEFAULT_GROUP_DESCRIPTION = "Default group.";
        public const string DEFAULT_USER_NAME = "default";
        internal const string DEFAULT_USER_FIRST_PASSWORD = "default";
        #endregion

        #region[User]
        public const int USER_MAX_LENGTH = 50;
        public const int PASSWORD_MAX_LENGTH = 25;

        public const int GROUP_MAX_LENGTH = 50;
        public const int GROUPDESCRIPTION_MAX_LENGTH = 50;
        #endregion

        #region[excluded characters]
        public const string USER_FORBIDDEN_CHARACTERS = "<>/\\,;\"";
        public const string PASSWORD_FORBIDDEN_CHARACTERS = "<>/\\,;\"";
        public const string GROUP_FORBIDDEN_CHARACTERS = "<>/\\,;\"";
        public const string GROUPDESCRIPTION_FORBIDDEN_CHARACTERS = "<>/\\,;\"";
        #endregion

        /// <summary>
        /// Logged in User
        /// </summary>
        static brideRia.InternalUser fLoggedUser = null;
        /// <summary>
        /// Every assignment, including null or the user already stored, calls
        /// Globals.UserLogin.OnLoggedUserChanged after the field is written, so listeners already
        /// see the new value when notified.
        /// </summary>
        public static brideRia.InternalUser LoggedUser
        {
            get { return fLoggedUser; }
            set
            {
                fLoggedUser = value;
                Globals.UserLogin.OnLoggedUserChanged();          // for others                       
            }
        }

        #region[Projet user right]
        /// <summary>
        /// Needs a logged-in user in TRUE or AD mode; otherwise it leaves every level untouched. It
        /// maps each server name to its pots communs' names and asks Globals.Mdp for the user's
        /// levels keyed by that map. It then pushes the highest levels onto each server and its
        /// machines, ateliers, pots communs and groups. A server name repeated in ServeurList makes
        /// the first dictionary Add throw.
        /// </summary>
        internal static void CreateUserRightList(MainEntreprise entreprise)
        {
            if ((ICAMUsers.Equals(UserType.TRUE)) && (LoggedUser != null) || (ICAMUsers.Equals(UserType.AD)) && (LoggedUser != null))
            {
                Dictionary<string, List<string>> machinePotsCommunsDict = new Dictionary<string, List<string>>();
                foreach (MainServeur serveur in entreprise.ServeurList)
                {
                    // Only the names of the pots communs are passed on, one list per server name.
                    List<string> potsNames = serveur.PotsCommuns.Select(kvp => kvp.Value.Name).ToList();
                    machinePotsCommunsDict.Add(serveur.Name, potsNames);
                }

                Dictionary<string, Dictionary<string, int>> serverFeatureMachineRightLevelDict = Globals.Mdp.GetServerFeatureMachineRightLevelDict(machinePotsCommunsDict);
                // The enterprise ICA and TMS levels are reset to 0 and then raised to the maximum
                // over all servers. A server at ICA 1 and TMS 0 followed by one at ICA 0 and TMS 2
                // leaves the enterprise at ICA 1 and TMS 2.
                entreprise.IcaRightLevel = 0;
                entreprise.TmsRightLevel = 0;
                foreach (MainServeur serveur in entreprise.ServeurList)
                {
                    Globals.Mdp.SetHighestRightLevels(serverFeatureMachineRightLevelDict, serveur.Name, serveur.Name, serveur);
                    // Receives the server's MDE level as SetHighestRightLevels just set it, which
                    // is before the atelier loop below may raise that level.
                    Globals.Mdp.SetMdeRightLevel(serveur.MdeRightLevel);
                    if (serveur.IcaRightLevel > entreprise.IcaRightLevel)
                        entreprise.IcaRightLevel = serveur.IcaRightLevel;
                    if (serveur.TmsRightLevel > entreprise.TmsRightLevel)
                        entreprise.TmsRightLevel = serveur.TmsRightLevel;

                    foreach (MainMachine machine in serveur.MachineList)
                        Globals.Mdp.SetHighestRightLevels(serverFeatureMachineRightLevelDict, serveur.Name, machine.Name, machine);

                    foreach (MainAtelier atelier in serveur.AtelierList)
                    {
                        // Ateliers and groups are passed with an '@' before their name, while the
                        // server, its machines and its pots communs are passed by bare name, so
                        // keys in the rights dictionary must follow the same convention.
                        Globals.Mdp.SetHighestRightLevels(serverFeatureMachineRightLevelDict, serveur.Name, string.Format("@{0}", atelier.Name), atelier);

                        // An atelier never ends below its MachineMinMdeRight, and raising it also
                        // raises the owning server to at least that value. An atelier at -1 with a
                        // minimum of 1 becomes 1; its server at 0 becomes 1, while a server at 2
                        // stays 2.
                        int machineMinMdeRight = atelier.MachineMinMdeRight;
                        if (atelier.MdeRightLevel < machineMinMdeRight)
                        {
                            atelier.MdeRightLevel = machineMinMdeRight;
                            if (serveur.MdeRightLevel < machineMinMdeRight)
                                serveur.MdeRightLevel = machineMinMdeRight;
                        }                       
                    }

                    foreach (var kvpPotCommun in serveur.PotsCommuns)
                        Globals.Mdp.SetHighestRightLevels(serverFeatureMachineRightLevelDict, serveur.Name, kvpPotCommun.Value.Name, kvpPotCommun.Value);

                    foreach (var kvpGroup in serveur.Groupes)
                        Globals.Mdp.SetHighestRightLevels(serverFeatureMachineRightLevelDict, serveur.Name, string.Format("@{0}", kvpGroup.Value.Name), kvpGroup.Value);
                }
            }
        }
        #endregion

        #region[User Management]
        /// <summary>
        /// Returns the first matching row, or null when no row matches, the dataset is null or
        /// anything throws, so callers cannot tell a missing user from a database failure.
        /// </summary>
        public static InternalUser GetUser(string Utilisateur)
        {
            InternalUser retVal = null;
            try
            {
                // The user name is bound as parameter @0 rather than written into the SQL text.
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_User where T_User.Utilisateur = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.String },
                    new object[] { Utilisateur }
                );
                if (ds != null)
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        DataRow row = ds.Tables[0].Rows[0];
                        retVal = GetUserValues(ds, row);
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Maps one T_User row, using the first table's columns to index it. A DBNull GUID becomes
        /// Guid.Empty, and an unparseable one also ends as Guid.Empty because TryParse writes Empty
        /// on failure. ID must parse as an integer and Active must hold a boolean; otherwise the
        /// exception reaches the caller, and every caller in this class swallows it.
        /// </summary>
        public static InternalUser GetUserValues(DataSet ds, DataRow row)
        {
            int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
            string utilisateur = row[ds.Tables[0].Columns["Utilisateur"]].ToString();
            string password = row[ds.Tables[0].Columns["Password"]].ToString();
            Guid Guid;
            if (row[ds.Tables[0].Columns["GUID"]] == DBNull.Value)
                Guid = Guid.Empty;
            else
                Guid.TryParse(row[ds.Tables[0].Columns["GUID"]].ToString(), out Guid);
            bool Active = (bool)row[ds.Tables[0].Columns["Active"]];
            InternalUser user = new InternalUser(id, utilisateur, password, Active, Guid);
            return user;

        }
        /// <summary>
        /// Lists every user except the prilevel account, keyed by name and read in name order. A
        /// repeated name keeps the first row and drops the later ones without notice. An error on a
        /// row stops the loop and returns what was collected so far, and a query failure returns an
        /// empty dictionary.
        /// </summary>
        public static Dictionary<string, InternalUser> GetUsers()
        {
            Dictionary<string, InternalUser> retVal = new Dictionary<string, InternalUser>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_User where T_User.Utilisateur <> @0 order by T_User.Utilisateur",
                    new string[] { "@0" },
                    new DbType[] { DbType.String },
                    new object[] { PRILEVEL_USER_NAME }
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        InternalUser user = GetUserValues(ds, row);
                        try
                        {
                            retVal.Add(user.Utilisateur, user);
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Follows the same contract as GetUser: null when no row matches, when the dataset is null
        /// or when anything throws. Only ID, Name and Description are read.
        /// </summary>
        public static UserGroup GetGroup(string Name)
        {
            UserGroup retVal = null;
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_UserGroup where T_UserGroup.Name = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.String },
                    new object[] { Name }
                );
                if (ds != null)
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        DataRow row = ds.Tables[0].Rows[0];
                        int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
                        string name = row[ds.Tables[0].Columns["Name"]].ToString();
                        string description = row[ds.Tables[0].Columns["Description"]].ToString();

                        retVal = new UserGroup(id, name, description);
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Works like GetGroup(string) but looks the group up by ID, and binds the value as Int32
        /// to match the ID column.
        /// </summary>
        public static UserGroup GetGroup(int ID)
        {
            UserGroup retVal = null;
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_UserGroup where T_UserGroup.ID = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { ID }
                );
                if (ds != null)
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        DataRow row = ds.Tables[0].Rows[0];
                        int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
                        string name = row[ds.Tables[0].Columns["Name"]].ToString();
                        string description = row[ds.Tables[0].Columns["Description"]].ToString();

                        retVal = new UserGroup(id, name, description);
                    }
                }
            }
            catch
            {
            }
            return retVal;
        }
        /// <summary>
        /// Returns all groups keyed by name, in name order. A repeated name keeps the first row,
        /// and any failure returns whatever was built before it.
        /// </summary>
        public static Dictionary<string, UserGroup> GetGroups()
        {
            Dictionary<string, UserGroup> retVal = new Dictionary<string, UserGroup>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_UserGroup order by T_UserGroup.Name"
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
                        string name = row[ds.Tables[0].Columns["Name"]].ToString();
                        string description = row[ds.Tables[0].Columns["Description"]].ToString();
                        UserGroup userGroup = new UserGroup(id, name, description);
                        try
                        {
                            retVal.Add(userGroup.Name, userGroup);
                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }

        /// <summary>
        /// Holds every user-group link and is shared by all GetGroupsForUser calls.
        /// fGroupUserListLastDate records when the list was loaded, and ResetLoadedLists sets that
        /// date to MinValue to force a reload.
        /// </summary>
        static List<GroupForUserItem> fGroupUserList = null;     // To improve the UserManagerForm selection speed (avoid too much Db query at form opening)
        static DateTime fGroupUserListLastDate = DateTime.MinValue;
        /// <summary>
        /// Returns one user's groups by filtering the cached link list in memory instead of running
        /// one query per user. A null user yields an empty dictionary without touching the cache.
        /// </summary>
        public static Dictionary<string, UserGroup> GetGroupsForUser(InternalUser user)
        {
            Dictionary<string, UserGroup> retVal = new Dictionary<string, UserGroup>();
            if (user != null)
            {
                #region[Query to load all data]
                // Reloads when the cache is missing or older than ten seconds: if it was loaded at
                // time t, a call at t+5 reuses it and a call at t+11 reloads. The timestamp is set
                // before the query runs, so a failed load leaves an empty list that is served for
                // the next ten seconds unless ResetLoadedLists runs.
                if ((fGroupUserList == null) || (fGroupUserListLastDate < DateTime.Now.AddSeconds(-10)))
                {
                    fGroupUserListLastDate = DateTime.Now;
                    fGroupUserList = new List<GroupForUserItem>();
                    try
                    {
                        DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT " +
                                " T_User_T_UserGroup.IDUser " +
                                ",T_UserGroup.ID " +
                                ",T_UserGroup.Name " +
                                ",T_UserGroup.Description " +
                                "FROM " +
                                "T_User_T_UserGroup " +
                                "LEFT OUTER JOIN T_UserGroup ON T_User_T_UserGroup.IDUserGroup = T_UserGroup.ID ",
                            new string[0],
                            new DbType[0],
                            new object[0]
                        );

                        // The columns are looked up once for the whole table. The direct casts
                        // need non-null values, so a link whose group row is missing throws,
                        // because the LEFT OUTER JOIN returns nulls for it; the catch below then
                        // keeps only the items added before that row.
                        if ((ds != null) && (ds.Tables[0].Rows.Count > 0))
                        {
                            DataColumn colIDUser = ds.Tables[0].Columns["IDUser"];
                            DataColumn colID = ds.Tables[0].Columns["ID"];
                            DataColumn colName = ds.Tables[0].Columns["Name"];
                            DataColumn colDescription = ds.Tables[0].Columns["Description"];

                            foreach (DataRow retRow in ds.Tables[0].Rows)
                            {
                                GroupForUserItem item = new GroupForUserItem((int)retRow[colIDUser], (int)retRow[colID], (string)retRow[colName], (string)retRow[colDescription]);
                                fGroupUserList.Add(item);
                            }
                        }
                    }
                    catch
                    {
                    }
                }
                #endregion

                // Matches on user ID. Group names already present are skipped, so two links to the
                // same group give one entry.
                List<GroupForUserItem> lstForUser = fGroupUserList.Where(groupForUser => groupForUser.UserID == user.ID).ToList();
                if (lstForUser != null)
                {
                    foreach (GroupForUserItem item in lstForUser)
                    {
                        UserGroup userGroup = new UserGroup(item.GroupID, item.GroupName, item.GroupDescription);
                        if (!retVal.ContainsKey(userGroup.Name))
                            retVal.Add(userGroup.Name, userGroup);
                    }
                }
            }

            return retVal;
        }
        /// <summary>
        /// Returns the groups the user does not belong to, in name order, computed in SQL rather
        /// than from the cache. A null user throws while the parameters are built inside the try,
        /// so it returns an empty dictionary.
        /// </summary>
        public static Dictionary<string, UserGroup> GetGroupsNotForUser(InternalUser user)
        {
            Dictionary<string, UserGroup> retVal = new Dictionary<string, UserGroup>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT T_UserGroup.ID, T_UserGroup.Name, T_UserGroup.Description " +
                    "FROM T_UserGroup " +
                    "WHERE T_UserGroup.ID NOT IN " +
                        "(SELECT T_UserGroup.ID " +
                        "FROM T_User_T_UserGroup LEFT OUTER JOIN T_UserGroup ON T_User_T_UserGroup.IDUserGroup = T_UserGroup.ID " +
                        "WHERE (T_User_T_UserGroup.IDUser = @0)) AND (NOT (T_UserGroup.ID IS NULL)) " +
                    "ORDER BY T_UserGroup.Name",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { user.ID }
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
                        string name = row[ds.Tables[0].Columns["Name"]].ToString();
                        string description = row[ds.Tables[0].Columns["Description"]].ToString();
                        UserGroup user_group = new UserGroup(id, name, description);

                        if (!retVal.ContainsKey(user_group.Name))
                            retVal.Add(user_group.Name, user_group);
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Returns a group's members without the prilevel account; the NOT NULL test drops link
        /// rows whose user no longer exists. Rows are mapped by GetUserValues, so the selected
        /// columns must include every column it reads.
        /// </summary>
        public static Dictionary<string, InternalUser> GetUsersForGroup(UserGroup userGroup)
        {
            Dictionary<string, InternalUser> retVal = new Dictionary<string, InternalUser>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT T_User.ID, T_User.Utilisateur, T_User.Password, T_User.GUID, T_User.Active " +
                    "FROM T_User_T_UserGroup LEFT OUTER JOIN T_User ON T_User_T_UserGroup.IDUser = T_User.ID " +
                    "WHERE (T_User_T_UserGroup.IDUserGroup = @0) AND (NOT (T_User.ID IS NULL)) AND (T_User.Utilisateur <> @1) " +
                    "ORDER BY T_User.Utilisateur",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.String },
                    new object[] { userGroup.ID, PRILEVEL_USER_NAME }
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        InternalUser user = GetUserValues(ds, row);
                        if (!retVal.ContainsKey(user.Utilisateur))
                            retVal.Add(user.Utilisateur, user);
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Returns the users of T_User outside the group, without prilevel and in name order, as
        /// the complement of GetUsersForGroup. A null group or any failure gives an empty
        /// dictionary.
        /// </summary>
        public static Dictionary<string, InternalUser> GetUsersNotForGroup(UserGroup userGroup)
        {
            Dictionary<string, InternalUser> retVal = new Dictionary<string, InternalUser>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT T_User.ID, T_User.Utilisateur, T_User.Password, T_User.GUID, T_User.Active " +
                    "FROM T_User WHERE T_User.ID NOT IN " +
                        "(SELECT T_User.ID " +
                        "FROM T_User_T_UserGroup LEFT OUTER JOIN T_User ON T_User_T_UserGroup.IDUser = T_User.ID " +
                        "WHERE (T_User_T_UserGroup.IDUserGroup = @0)) AND (NOT (T_User.ID IS NULL)) AND (T_User.Utilisateur <> @1) " +
                    "ORDER BY T_User.Utilisateur",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.String },
                    new object[] { userGroup.ID, PRILEVEL_USER_NAME }
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        InternalUser user = GetUserValues(ds, row);
                        if (!retVal.ContainsKey(user.Utilisateur))
                            retVal.Add(user.Utilisateur, user);
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }
        /// <summary>
        /// Returns true only when a link row exists. A null argument or a query failure is absorbed
        /// and reported as false, which the add and remove methods below read as 'not a member'.
        /// </summary>
        public static bool IsUserInGroup(InternalUser user, UserGroup userGroup)
        {
            bool retVal = false;
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT * FROM T_User_T_UserGroup WHERE ((T_User_T_UserGroup.IDUserGroup=@0) AND (T_User_T_UserGroup.IDUser=@1))",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.Int32 },
                    new object[] { userGroup.ID, user.ID }
                );
                if (ds != null)
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        retVal = true;
                    }
                }
            }
            catch
            {
            }

            return retVal;
        }

        /// <summary>
        /// Needs a non-empty name and password; otherwise it returns false without touching the
        /// database. The password is stored as the output of CryptageMD5.Cryptage, not as given.
        /// The per-user Droit column is always written as 0, since levels are read from group
        /// rights elsewhere in this class. The result is the success flag of ExecuteSql.
        /// </summary>
        public static bool AddUser(string userName, string password, Guid guid, bool active)
        {
            bool retVal = false;
            if ((!string.IsNullOrEmpty(userName)) && (!string.IsNullOrEmpty(password)))
            {
                SqlReq request = new SqlReq("insert into T_User (Utilisateur, Password, Droit, GUID, Active) values (@0, @1, @2, @3, @4)",
                    new string[] { "@0", "@1", "@2", "@3", "@4" },
                    new DbType[] { DbType.String, DbType.String, DbType.Int32, DbType.Guid, DbType.Boolean },
                    new object[] { userName, CryptageMD5.Cryptage(password), 0, guid, active });

                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = false;
                else
                    retVal = true;
            }

            return retVal;
        }
        /// <summary>
        /// Replaces the stored value for the named user with CryptageMD5.Cryptage of the new
        /// password. An empty name or password returns false without a query.
        /// </summary>
        public static bool UpdatePassword(string userName, string password)
        {
            bool retVal = false;
            if ((!string.IsNullOrEmpty(userName)) && (!string.IsNullOrEmpty(password)))
            {
                SqlReq request = new SqlReq("update T_User set Password=@1 where Utilisateur=@0",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.String, DbType.String },
                    new object[] { userName, CryptageMD5.Cryptage(password) });
                retVal = Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true);
            }

            return retVal;
        }
        /// <summary>
        /// Compares through CryptageMD5.VerifMD5 against the stored value, so it matches passwords
        /// written by AddUser and UpdatePassword. A null user returns false before the call.
        /// </summary>
        public static bool VerifyPassword(InternalUser user, string password)
        {
            return ((user != null) && CryptageMD5.VerifMD5(password, user.Password));
        }

        /// <summary>
        /// The description may be empty but not null. The caches are invalidated before the insert,
        /// so even a failed insert makes the next right or membership read reload.
        /// </summary>
        public static bool AddUserGroup(string groupName, string description)
        {
            bool retVal = false;
            if ((!string.IsNullOrEmpty(groupName)) && (description != null))
            {
                ResetLoadedLists();
                SqlReq request = new SqlReq("insert into T_UserGroup (Name, Description) values (@0, @1)",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.String, DbType.String },
                    new object[] { groupName, description });
                retVal = Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true);
            }

            return retVal;
        }
        /// <summary>
        /// ID is declared long but bound as Int32, so its value must fit in the Int32 range.
        /// </summary>
        public static bool UpdateUserGroup(long ID, string groupName, string description)
        {
            bool retVal = false;
            if ((!string.IsNullOrEmpty(groupName)) && (description != null))
            {
                ResetLoadedLists();
                SqlReq request = new SqlReq("update T_UserGroup set Name=@1, Description=@2 where ID=@0",
                    new string[] { "@0", "@1", "@2" },
                    new DbType[] { DbType.Int32, DbType.String, DbType.String },
                    new object[] { ID, groupName, description });
                retVal = Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true);
            }

            return retVal;
        }
        /// <summary>
        /// Calling it for an existing member returns true with didAddUserToGroup false. After a
        /// successful insert it queries membership again, so true means the link was confirmed;
        /// didAddUserToGroup can then be true while the result is false if that check does not find
        /// the row. A null user or group fails inside the try and returns false.
        /// </summary>
        public static bool AddUserToGroup(InternalUser user, UserGroup userGroup, out bool didAddUserToGroup)
        {
            didAddUserToGroup = false;

            if (IsUserInGroup(user, userGroup))
                return true;

            ResetLoadedLists();
            try
            {
                SqlReq request = new SqlReq("insert into T_User_T_UserGroup (IDUserGroup, IDUser) values (@0, @1)",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.Int32 },
                    new object[] { userGroup.ID, user.ID });
                if (Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                {
                    didAddUserToGroup = true;
                    return IsUserInGroup(user, userGroup);
                }
                else
                    return false;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Mirrors AddUserToGroup. A non-member returns true with didRemoveUserFromGroup false, and
        /// after a successful delete the result is true only when the link is no longer found.
        /// </summary>
        public static bool RemoveUserFromGroup(InternalUser user, UserGroup userGroup, out bool didRemoveUserFromGroup)
        {
            didRemoveUserFromGroup = false;

            if (!IsUserInGroup(user, userGroup))
                return true;

            ResetLoadedLists();
            try
            {
                SqlReq request = new SqlReq("DELETE FROM T_User_T_UserGroup WHERE T_User_T_UserGroup.IDUserGroup = @0 AND T_User_T_UserGroup.IDUser = @1",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.Int32 },
                    new object[] { userGroup.ID, user.ID });
                if (Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                {
                    didRemoveUserFromGroup = true;
                    return (!IsUserInGroup(user, userGroup));
                }
                else
                    return false;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Null returns false, and a group no longer found by name counts as already removed: true,
        /// with didRemove false. Membership rows are deleted before the group row, so no link is
        /// left pointing at a missing group. Both deletes are tried even if the first fails, and
        /// didRemove is set only when both succeed.
        /// </summary>
        public static bool RemoveGroup(UserGroup userGroup, out bool didRemove)
        {
            didRemove = false;
            if (userGroup == null)
                return false;
            if (GetGroup(userGroup.Name) == null)
                return true;

            bool retVal = true;
            ResetLoadedLists();
            try
            {
                SqlReq request = new SqlReq("DELETE FROM T_User_T_UserGroup WHERE T_User_T_UserGroup.IDUserGroup = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { userGroup.ID });
                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = false;
                request = new SqlReq("DELETE FROM T_UserGroup WHERE T_UserGroup.ID = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { userGroup.ID });
                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = false;
            }
            catch
            {
                retVal = false;
            }

            if (retVal)
            {
                didRemove = true;
                return true;
            }
            else
                return false;

        }
        /// <summary>
        /// Applies the RemoveGroup sequence to a user. Existence is checked by name through
        /// GetUser, then the links are deleted, then the T_User row. Any failed step or exception
        /// returns false and leaves didRemove false.
        /// </summary>
        public static bool RemoveUser(InternalUser user, out bool didRemove)
        {
            didRemove = false;
            if (user == null)
                return false;
            if (GetUser(user.Utilisateur) == null)
                return true;

            bool retVal = true;
            ResetLoadedLists();
            try
            {
                SqlReq request = new SqlReq("DELETE FROM T_User_T_UserGroup WHERE T_User_T_UserGroup.IDUser = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { user.ID });
                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = false;
                request = new SqlReq("DELETE FROM T_User WHERE T_User.ID = @0",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { user.ID });
                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = false;
            }
            catch
            {
                retVal = false;
            }

            if (retVal)
            {
                didRemove = true;
                return true;
            }
            else
                return false;
        }

        /// <summary>
        /// Returns the names of groups with at least one member, in name order; DISTINCT removes
        /// repeats caused by several members. There is no try block, so a query exception reaches
        /// the caller.
        /// </summary>
        public static List<string> GetUsedGroups()
        {
            List<string> retVal = new List<string>();

            DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT DISTINCT " +
                    "ug.[ID], " +
                    "ug.[Name] " +
                "FROM " +
                    "[dbo].[T_UserGroup] ug " +
                "INNER JOIN" +
                    "[dbo].[T_User_T_UserGroup] u_ug ON u_ug.[IDUserGroup] = ug.[ID] " +
                "ORDER BY " +
                    "ug.[Name]",
                new string[0],
                new DbType[0],
                new object[0]
            );
            if (ds != null)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    string groupName = row[ds.Tables[0].Columns["Name"]].ToString();
                    retVal.Add(groupName);
                }
            }

            return retVal;
        }
        /// <summary>
        /// Returns every membership except prilevel's, keyed 'user|group' with the group name as
        /// the value; user op1 in DefaultGroup gives the key 'op1|DefaultGroup'. Two identical
        /// links would make Add throw, and there is no try block here.
        /// </summary>
        public static Dictionary<string, string> GetGroupsForUsers()
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT " +
	                "u.[ID], " +
	                "u.[Utilisateur], " +
                    "u_ug.[IDUser], " +
                    "u_ug.[IDUserGroup], " +
	                "ug.[ID], " +
	                "ug.[Name] " +
                "FROM " +
                    "[dbo].[T_User] u " +
                "INNER JOIN" +
                    "[dbo].[T_User_T_UserGroup] u_ug ON u_ug.[IDUser] = u.[ID] " +
                "INNER JOIN " +
                    "[dbo].[T_UserGroup] ug ON ug.[ID] = u_ug.[IDUserGroup] " +
                "WHERE " +
                    "u.[Utilisateur] <> 'prilevel' " +
                "ORDER BY " +
                    "u.[Utilisateur], ug.[Name]",
                new string[0],
                new DbType[0],
                new object[0]
            );
            if (ds != null)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    string userName = row[ds.Tables[0].Columns["Utilisateur"]].ToString();
                    string groupName = row[ds.Tables[0].Columns["Name"]].ToString();
                    retVal.Add(string.Format("{0}|{1}", userName, groupName), groupName);
                }
            }

            return retVal;
        }
        /// <summary>
        /// Returns the groups holding any right row for the feature, found by the feature's
        /// database ID, so GetFeatureIDs must have set that ID. Errors are logged and the partial
        /// result is returned.
        /// </summary>
        public static Dictionary<string, UserGroup> GetGroupsForUserGroupFeature(UserGroupFeature userGroupFeature)
        {
            Dictionary<string, UserGroup> retVal = new Dictionary<string, UserGroup>();
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT T_UserGroup.ID, T_UserGroup.Name, T_UserGroup.Description " +
                    "FROM (T_UserGroupFeature LEFT JOIN T_UserGroupFeatureRight ON T_UserGroupFeature.ID = T_UserGroupFeatureRight.IDUserGroupFeature) LEFT JOIN T_UserGroup ON T_UserGroupFeatureRight.IDUserGroup = T_UserGroup.ID " +
                    "WHERE (((T_UserGroupFeature.ID)=@0)) AND (NOT (T_UserGroup.ID IS NULL)) order by T_UserGroup.Name",
                    new string[] { "@0" },
                    new DbType[] { DbType.Int32 },
                    new object[] { userGroupFeature.ID }
                );
                if (ds != null)
                {
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        int id = int.Parse(row[ds.Tables[0].Columns["ID"]].ToString());
                        string name = row[ds.Tables[0].Columns["Name"]].ToString();
                        string description = row[ds.Tables[0].Columns["Description"]].ToString();
                        UserGroup user_group = new UserGroup(id, name, description);

                        if (!retVal.ContainsKey(user_group.Name))
                            retVal.Add(user_group.Name, user_group);
                    }
                }
            }
            catch(Exception ex)
            {
                Globals.LogSystem.WriteLog("GetGroupsForUserGroupFeature 1: " + ex.Message, true);
            }

            return retVal;
        }
        /// <summary>
        /// Looks up the in-memory registration and returns null, rather than throwing, for a name
        /// not in FeatureList.
        /// </summary>
        public static UserGroupFeature GetUserGroupFeature(string featureName)
        {
            UserGroupFeature retVal = null;
            if (FeatureList.ContainsKey(featureName))
                retVal = FeatureList[featureName];
            return retVal;
        }
        /// <summary>
        /// Returns the features a group has rights for, mapped back to FeatureList entries. A
        /// feature name stored in the database but not registered makes the indexer throw; that row
        /// is logged and skipped. The query itself is outside any try.
        /// </summary>
        public static Dictionary<string, UserGroupFeature> GetUserGroupFeaturesForGroup(UserGroup userGroup)
        {
            Dictionary<string, UserGroupFeature> retVal = new Dictionary<string, UserGroupFeature>();

            DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT T_UserGroupFeature.Feature " +
                "FROM (T_UserGroup LEFT JOIN T_UserGroupFeatureRight ON T_UserGroup.ID = T_UserGroupFeatureRight.IDUserGroup) LEFT JOIN T_UserGroupFeature ON T_UserGroupFeatureRight.IDUserGroupFeature = T_UserGroupFeature.ID " +
                "WHERE (((T_UserGroup.ID)=@0)) AND (NOT (T_UserGroupFeature.ID IS NULL)) ORDER BY T_UserGroupFeature.Feature",
                new string[] { "@0" },
                new DbType[] { DbType.Int32 },
                new object[] { userGroup.ID }
            );
            if (ds != null)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    string feature = row[ds.Tables[0].Columns["Feature"]].ToString();
                    try
                    {
                        retVal.Add(feature, FeatureList[feature]);
                    }
                    catch(Exception ex)
                    {
                        Globals.LogSystem.WriteLog("GetUserGroupFeaturesForGroup: " + ex.Message, true);
                    }
                }
            }

            return retVal;
        }

        /// <summary>
        /// Holds every group-feature right with its machine list. It follows the same ten-second
        /// refresh rule as the membership cache and is reset by ResetLoadedLists in the same way.
        /// </summary>
        static DateTime fGroupRightForFeatureListLastDate = DateTime.MinValue;     // To improve speed (avoid too much Db query)
        static List<GroupRightForFeatureItem> fGroupRightForFeatureList = null;     // To improve speed (avoid too much Db query)
        /// <summary>
        /// Returns a group's stored level for a feature and passes its machine list out through
        /// concernedMachines. Outside TRUE and AD mode, for a null group, or when no row exists, it
        /// returns the 'none' level with concernedMachines empty. That level is -1 for DNC and MDE,
        /// where 0 is a real level, and 0 for every other feature.
        /// </summary>
        public static int GroupRightForFeature(UserGroup userGroup, string feature, out string concernedMachines)
        {
            concernedMachines = "";
            if (userGroup != null && ((ICAMUsers.Equals(UserType.TRUE) || (ICAMUsers.Equals(UserType.AD)))))
            {
                #region[Query to load Data]
                // Uses the same reload rule as GetGroupsForUser: the list is rebuilt when null or
                // older than ten seconds, and the timestamp is set before the query runs.
                if ((fGroupRightForFeatureList == null) || (fGroupRightForFeatureListLastDate < DateTime.Now.AddSeconds(-10)))
                {
                    fGroupRightForFeatureListLastDate = DateTime.Now;
                    fGroupRightForFeatureList = new List<GroupRightForFeatureItem>();
                    try
                    {
                        DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT " +
                                " T_UserGroup.ID " +
                                ",T_UserGroupFeature.Feature " +
                                ",T_UserGroupFeatureRight.Droit " +
                                ",T_UserGroupFeatureRight.ConcernedMachines " +
                                "FROM " +
                                "(T_UserGroup LEFT JOIN T_UserGroupFeatureRight ON T_UserGroup.ID = T_UserGroupFeatureRight.IDUserGroup) " +
                                "LEFT JOIN T_UserGroupFeature ON T_UserGroupFeatureRight.IDUserGroupFeature = T_UserGroupFeature.ID " +
                                "WHERE NOT T_UserGroupFeatureRight.IDUserGroup IS NULL AND NOT T_UserGroupFeature.Feature IS NULL",
                            new string[0],
                            new DbType[0],
                            new object[0]
                        );

                        if ((ds != null) && (ds.Tables[0].Rows.Count > 0))
                        {
                            DataColumn colID = ds.Tables[0].Columns["ID"];
                            DataColumn colFeature = ds.Tables[0].Columns["Feature"];
                            DataColumn colDroit = ds.Tables[0].Columns["Droit"];
                            DataColumn colConcernedMachines = ds.Tables[0].Columns["ConcernedMachines"];

                            // Each row is cast inside its own try, so a row with a null Droit or
                            // ConcernedMachines is logged and skipped while the other rows still
                            // load.
                            foreach (DataRow retRow in ds.Tables[0].Rows)
                            {
                                try
                                {
                                    GroupRightForFeatureItem item = new GroupRightForFeatureItem((int)retRow[colID], (string)retRow[colFeature], (int)retRow[colDroit], (string)retRow[colConcernedMachines]);
                                    fGroupRightForFeatureList.Add(item);
                                }
                                catch(Exception ex)
                                {
                                    Globals.LogSystem.WriteLog("GroupRightForFeature 1: " + ex.Message, true);
                                }
                            }
                        }
                    }
                    catch(Exception ex)
                    {
                        Globals.LogSystem.WriteLog("GroupRightForFeature 2: " + ex.Message, true);
                    }
                }
                #endregion

                // Only the first matching item is used. The feature is matched by name, so this
                // lookup does not depend on the in-memory feature IDs.
                GroupRightForFeatureItem groupRight = fGroupRightForFeatureList.Where(groupRight1 => (groupRight1.GroupID == userGroup.ID && groupRight1.Feature == feature)).FirstOrDefault();
                if (groupRight != null)
                {
                    concernedMachines = groupRight.ConcernedMachines;
                    return groupRight.RightLevel;
                }
            }
            if (!feature.Equals(FEATURE_DNC) && !feature.Equals(FEATURE_MDE))
                return 0;
            else                                                        // only for DNC and MDE right = none is -1
                return -1;
        }

        /// <summary>
        /// Shorthand for the full overload with no extra group to include and none to exclude.
        /// </summary>
        public static int UserRightForFeature(InternalUser user, string feature, out string GroupNameThatGivesThisRight, string wantedServerMachine)
        {
            return UserRightForFeature(user, feature, out GroupNameThatGivesThisRight, "", "", wantedServerMachine);
        }

        /// <summary>
        /// Return the higher level of user right for specific feature,
        /// and the group name who gave that level if this feature is not dependand of any machine or equipment
        /// </summary>
        /// <param name="user"></param>
        /// <param name="feature"></param>
        /// <param name="GroupNameThatGivesThisRight"></param>
        /// <param name="GroupNameToInclude">Peut ajouter un droit à un user s'il appartient aussi à un group supplémentaire</param>
        /// <param name="GroupNameToExclude">Peut soustraire un droit à un user s'il appartient à un première groupe</param>
        /// <returns></returns>
        public static int UserRightForFeature(InternalUser user, string feature, out string GroupNameThatGivesThisRight, string GroupNameToInclude, string GroupNameToExclude, string wantedServerMachine)
        {
            // Returns the highest level among the user's groups, skipping GroupNameToExclude and
            // any group whose machine list leaves out wantedServerMachine. It then treats
            // GroupNameToInclude as if the user were also in it. For features not bound to
            // machines, the out string names the group that first reached the winning level, so
            // ties keep the earlier group. For machine-bound features it lists instead every
            // contributing group with its level, localized description and machine list.
            UserGroupFeature userGroupFeature = GetUserGroupFeature(feature);
            GroupNameThatGivesThisRight = "";
            int retVal = (feature.Equals(FEATURE_DNC) || feature.Equals(FEATURE_MDE)) ? -1 : 0;    // only for DNC and MDE right = none is -1

            int level = 0;
            string concernedMachines = "";
            if ((ICAMUsers.Equals(UserType.TRUE) || (ICAMUsers.Equals(UserType.AD))))
            {
                if (userGroupFeature != null)
                {
                    // Groups come from the ten-second membership cache, so link changes made
                    // outside the methods that reset it can take up to ten seconds to be seen.
                    foreach (KeyValuePair<string, UserGroup> kvpUserGroup in GetGroupsForUser(user))
                    {
                        if (kvpUserGroup.Value.Name != GroupNameToExclude)
                        {
                            // level can be -1 here for a DNC or MDE group with no row. The machine
                            // test runs before the comparison, so an excluded group neither raises
                            // the result nor appears in the listing.
                            level = GroupRightForFeature(kvpUserGroup.Value, feature, out concernedMachines);
                            if (!IsMachineExcludedForUserRight(userGroupFeature, concernedMachines, wantedServerMachine))
                            {
                                if (level > retVal)
                                {
                                    retVal = level;
                                    if (!userGroupFeature.DependMachine)
                                        GroupNameThatGivesThisRight = kvpUserGroup.Value.Name;
                                }

                                if (userGroupFeature.DependMachine)
                                {
                                    // Entries are joined with a newline plus indentation so each
                                    // group sits on its own line. The text comes from Globals.Lang
                                    // with keys built from the feature and level, such as
                                    // 'FeatureRightDescription_DncRight_2'.
                                    if ((level > 0) || ((level == 0) && ((feature.Equals(FEATURE_DNC) || feature.Equals(FEATURE_MDE)))))
                                    {
                                        if (GroupNameThatGivesThisRight != "")
                                            GroupNameThatGivesThisRight = GroupNameThatGivesThisRight + Environment.NewLine + "      ";
                                        GroupNameThatGivesThisRight = GroupNameThatGivesThisRight + "-" + Globals.Lang.GetMsg("msg_ConcernedMachines", kvpUserGroup.Value.Name) + ", " + level.ToString() + " " + Globals.Lang.GetMsg("FeatureRightDescription_" + feature + "_" + level.ToString()) + ": " + concernedMachines;
                                    }
                                }
                            }
                        }
                    }
                }

                // The extra group is found by name. When it does not exist, GroupRightForFeature
                // receives null and returns the 'none' level, which cannot exceed the running
                // result. Its listing entry is joined with a comma rather than a newline.
                if (GroupNameToInclude != null && GroupNameToInclude != "")
                {
                    level = GroupRightForFeature(GetGroup(GroupNameToInclude), feature, out concernedMachines);
                    if (!IsMachineExcludedForUserRight(userGroupFeature, concernedMachines, wantedServerMachine))
                    {
                        if (level > retVal)
                        {
                            retVal = level;
                            if (!userGroupFeature.DependMachine)
                                GroupNameThatGivesThisRight = GroupNameToInclude;
                        }
                        if (userGroupFeature.DependMachine)
                        {
                            if ((level > 0) || ((level == 0) && ((feature.Equals(FEATURE_DNC) || feature.Equals(FEATURE_MDE)))))
                            {
                                if (GroupNameThatGivesThisRight != "")
                                    GroupNameThatGivesThisRight = GroupNameThatGivesThisRight + ", ";
                                GroupNameThatGivesThisRight = GroupNameThatGivesThisRight + Globals.Lang.GetMsg("msg_ConcernedMachines", GroupNameToInclude) + ", " + level.ToString() + " " + Globals.Lang.GetMsg("FeatureRightDescription_" + feature + "_" + level.ToString()) + ": " + concernedMachines;
                            }
                        }
                    }
                }
            }
            return retVal;
        }

        /// <summary>
        /// Decides whether a group's machine list leaves out the wanted machine. Only machine-bound
        /// features with a specific wanted 'server/machine' other than '*' are checked; anything
        /// else is never excluded. An empty list excludes. Entries are read left to right and the
        /// last one that matches wins: '*' includes, '!' followed by the wanted value excludes, and
        /// the exact wanted value includes.
        /// </summary>
        private static bool IsMachineExcludedForUserRight(UserGroupFeature feature, string concernedMachines, string wantedServerMachine)
        {
            if ((feature != null) && (feature.DependMachine) && (!string.IsNullOrEmpty(wantedServerMachine)) && (wantedServerMachine != "*"))
            {
                if (string.IsNullOrEmpty(concernedMachines))
                    return true;

                bool retVal = true;

                // RemoveEmptyEntries drops blanks left by doubled or trailing commas, and each
                // remaining entry is trimmed before it is compared.
                string[] concernedMachinesArray = concernedMachines.Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                string wantedServerMachine_excluded = "!" + wantedServerMachine;
                string tmp = "";
                for (int i = 0; i < concernedMachinesArray.Length; i++)
                {
                    tmp = concernedMachinesArray[i].Trim();
                    if (tmp.EndsWith("/*"))
                        tmp = tmp.Substring(0, tmp.Length - 2) + wantedServerMachine.Substring(wantedServerMachine.IndexOf("/"));
                    // Order matters. 'S1/M3' is excluded by '*, !S1/M3' because the exclusion
                    // comes last, but included by '!S1/M3, *'. Comparisons are case-sensitive.
                    if (tmp == "*")
                        retVal = false;
                    if (tmp == wantedServerMachine_excluded)
                        retVal = true;
                    if (tmp == wantedServerMachine)
                        retVal = false;
                }
                return retVal;
            }
            return false;
        }

        /// <summary>
        /// Always shows the login dialog, because user change is allowed.
        /// </summary>
        public static UserLogin.LoginResult Login()
        {
            return Login(true, "", "");
        }
        /// <summary>
        /// Skips the dialog only when user change is not allowed and the Windows account name
        /// equals the logged user's name, ignoring case. Otherwise it shows UserLoginForm modally
        /// and returns the result the form recorded.
        /// </summary>
        public static UserLogin.LoginResult Login(bool allowUserChange, string title, string message)
        {
            if ((Environment.UserName.ToUpper() == Globals.UserLogin.LoggedUserName.ToUpper()) && !allowUserChange)
                return UserLogin.LoginResult.LoginOK;

            UserLoginForm loginForm = new UserLoginForm();
            loginForm.title = title;
            loginForm.message = message;
            loginForm.allowUserChange = allowUserChange;
            loginForm.ShowDialog();

            return loginForm.loginResult;
        }

        /// <summary>
        /// Stores a group's level for a feature. A level at or below 'none' deletes the row
        /// instead: for DNC and MDE, -1 deletes and 0 is stored; for other features, 0 deletes. Any
        /// higher level updates the existing row or inserts a new one. The feature's database ID is
        /// bound, so GetFeatureIDs must already have run.
        /// </summary>
        public static bool ChangeGroupRight(int IDUserGroup, UserGroupFeature userGroupFeature, int droit, string concernedMachines)
        {
            bool retVal = false;
            int retVal_none = userGroupFeature.Feature.Equals(FEATURE_DNC) || userGroupFeature.Feature.Equals(FEATURE_MDE) ? -1 : 0;
            ResetLoadedLists();

            if (droit <= retVal_none)
            {
                SqlReq request = new SqlReq("delete from T_UserGroupFeatureRight where (IDUserGroup = @0 and IDUserGroupFeature = @1)",
                    new string[] { "@0", "@1" },
                    new DbType[] { DbType.Int32, DbType.Int32 },
                    new object[] { IDUserGroup, userGroupFeature.ID });
                if (Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = true;
            }
            else
            {
                // The update-or-insert takes two steps. A failed existence check leaves exist
                // false, so an insert is attempted.
                bool exist = false;
                // Test existance of the data
                try
                {
                    DataSet ds = Globals.DbManager.DbTools.SqlSelect("SELECT * from T_UserGroupFeatureRight where (IDUserGroup = @0 and IDUserGroupFeature = @1)",
                        new string[] { "@0", "@1" },
                        new DbType[] { DbType.Int32, DbType.Int32 },
                        new object[] { IDUserGroup, userGroupFeature.ID }
                    );
                    if (ds != null)
                    {
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            exist = true;
                        }
                    }
                }
                catch
                {
                }
                SqlReq request = null;
                if (exist)
                {
                    request = new SqlReq("update T_UserGroupFeatureRight set Droit=@2, ConcernedMachines=@3 where (IDUserGroup = @0 and IDUserGroupFeature = @1)",
                        new string[] { "@0", "@1", "@2", "@3" },
                        new DbType[] { DbType.Int32, DbType.Int32, DbType.Int32, DbType.String },
                        new object[] { IDUserGroup, userGroupFeature.ID, droit, concernedMachines });
                }
                else
                {
                    request = new SqlReq("insert into T_UserGroupFeatureRight (IDUserGroup, IDUserGroupFeature, Droit, ConcernedMachines) values (@0, @1, @2, @3)",
                        new string[] { "@0", "@1", "@2", "@3" },
                        new DbType[] { DbType.Int32, DbType.Int32, DbType.Int32, DbType.String },
                        new object[] { IDUserGroup, userGroupFeature.ID, droit, concernedMachines });
                }
                if (Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                    retVal = true;
            }
            return retVal;
        }

        /// <summary>
        /// Runs only when the application parameter for adding Windows logins is set; otherwise it
        /// returns true at once. A Windows user missing from T_User is created active with the
        /// default first password and the Guid chosen below. Only a freshly created account is put
        /// into DefaultGroup, and only when that option is set and the group exists. Returns false
        /// when any insert fails.
        /// </summary>
        public static bool LookForDefaultAccountCreation()
        {
            bool retVal = true;
            if (Globals.AppParams.ICAMUsersAddWindowsLoginVar)
            {
                bool didCreateDefaultAccount = false;
                InternalUser user = GetUser(Environment.UserName);
                if (user == null)
                {
                    if (Globals.AppParams.ICAMUsersVar.Equals(UserType.AD))
                    {
                        // The account takes the login, the name it is looked up by (above and at start) and
                        // UserADForm adds; the directory gives its Guid.
                        string adUserName = Environment.UserName;
                        // GetValueOrDefault turns a directory account without a Guid into
                        // Guid.Empty instead of throwing.
                        Guid adGuid = UserPrincipal.Current.Guid.GetValueOrDefault();
                        if (AddUser(adUserName, UserManager.DEFAULT_USER_FIRST_PASSWORD, adGuid, true))
                        {
                            didCreateDefaultAccount = true;
                            user = GetUser(adUserName);                           
                        }
                        else
                        {
                            retVal = false;                           
                        }
                    }
                    else
                    {
                        if (AddUser(Environment.UserName, UserManager.DEFAULT_USER_FIRST_PASSWORD, Guid.Empty, true))
                        {
                            user = GetUser(Environment.UserName);
                            didCreateDefaultAccount = true;
                        }                            
                        else
                        {
                            retVal = false;                           
                        }
                    }
                }
                if (didCreateDefaultAccount && (user != null))
                {
                    // An account that already existed is not added to DefaultGroup here. The
                    // membership is written directly rather than through AddUserToGroup, so the
                    // ten-second caches are not reset.
                    if (Globals.AppParams.ICAMUsersAddWindowsLoginToDefaultGroupVar)
                    {
                        UserGroup defaultUserGroup = GetGroup(UserManager.DEFAULT_GROUP_NAME);
                        if (defaultUserGroup != null)
                        {
                            if (retVal && !IsUserInGroup(user, defaultUserGroup))
                            {
                                SqlReq request = new SqlReq("insert into T_User_T_UserGroup (IDUserGroup, IDUser) values (@0, @1)",
                                    new string[] { "@0", "@1" },
                                    new DbType[] { DbType.Int32, DbType.Int32 },
                                    new object[] { defaultUserGroup.ID, user.ID });
                                if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                                {
                                    retVal = false;                                   
                                }
                            }
                        }
                    }
                }
            }

            return retVal;
        }

        /// <summary>
        /// Get all feature ids or create it if needed
        /// </summary>
        /// <returns></returns>
        public static bool GetFeatureIDs()
        {
            // Walks every registered feature and writes its database ID into the shared
            // FeatureList entry. When no row exists it inserts one into T_UserGroupFeature,
            // storing DependMachine as byte 1 or 0. An ID of 0 or below means the row is absent. A
            // failed insert keeps that feature's previous ID and makes the result false, but the
            // loop continues with the rest.
            bool retVal = true;

            foreach (var item in FeatureList)
            {
                int id = GetUserGroupFeatureDbID(item.Value.Feature);
                if (id <= 0)
                {
                    byte dependMachine = item.Value.DependMachine ? (byte)1 : (byte)0;
                    SqlReq request = new SqlReq("insert into T_UserGroupFeature (Feature, DependMachine) values (@0, @1)",
                        new string[] { "@0", "@1" },
                        new DbType[] { DbType.String, DbType.Byte },
                        new object[] { item.Value.Feature, dependMachine });
                    if (!Globals.DbConnector.ExecuteSql(DbName.IcamNet, request, true))
                        retVal = false;
                    else
                    {
                        // The ID is read again because ExecuteSql returns only a success flag. If
                        // the row still cannot be found, the ID becomes 0.
                        id = GetUserGroupFeatureDbID(item.Value.Feature);
                        item.Value.ID = id;                        
                    }
                }
                else
                    item.Value.ID = id;                
            }
            return retVal;
        }
        /// <summary>
        /// Returns 0 when the feature row is missing, the dataset is null or the query fails, which
        /// GetFeatureIDs reads as 'create it'.
        /// </summary>
        private static int GetUserGroupFeatureDbID(string feature)
        {
            int retVal = 0;
            try
            {
                DataSet ds = Globals.DbManager.DbTools.SqlSelect("select * from T_UserGroupFeature WHERE ((T_UserGroupFeature.Feature)=@0)",
                    new string[] { "@0" },
                    new DbType[] { DbType.String },
                    new object[] { feature }
                );
                if (ds != null)
                {
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        retVal = int.Parse(ds.Tables[0].Rows[0][ds.Tables[0].Columns["ID"]].ToString());
                    }
                }
            }
            catch
            {
            }
            return retVal;
        }

        /// <summary>
        /// Returns the selectable levels from one above 'none' up to MaxRight, each with its
        /// localized description. DNC with MaxRight 3 gives 0 to 3, USR gives 1 to 3, and ICA gives
        /// 1. An unregistered feature gives an empty dictionary because droitMax stays 0.
        /// </summary>
        public static Dictionary<int, string> GetUserGroupFeatureRightsWithDescription(string feature)
        {
            Dictionary<int, string> retVal = new Dictionary<int, string>();
            int droitMax = 0;
            int droitMin = feature.Equals(FEATURE_DNC) || feature.Equals(FEATURE_MDE) ? -1 : 0;

            if (FeatureList.ContainsKey(feature))
                droitMax = FeatureList[feature].MaxRight;
            for (int droit = droitMin + 1; droit <= droitMax; droit++)
                retVal.Add(droit, Globals.Lang.GetMsg("FeatureRightDescription_" + feature + "_" + droit.ToString()));

            return retVal;
        }
        #endregion

        /// <summary>
        /// Requette utilisée dans les PCServeur et les PCTablette uniquement pour récupérer les droits du USER dans les différentes BDD.xml
        /// </summary>
        /// <param name="userName"></param>
        /// <param name="serverPotCommunsDict"></param>
        /// <returns></returns>
        public static Dictionary<string, Dictionary<string, int>> GetServerFeatureMachineRightLevelDict(string userName, Dictionary<string, List<string>> serverPotCommunsDict)
        {
            // Result keys are 'server/feature', each holding a map from machine key to the user's
            // highest level. machineRightLevelDict is the map for the current feature. Once stored
            // it is replaced rather than cleared, because the result keeps that reference.
            Dictionary<string, Dictionary<string, int>> retDict = new Dictionary<string, Dictionary<string, int>>();
            Dictionary<string, int> machineRightLevelDict = new Dictionary<string, int>();
            // One query returns every right of every group the user is in. Ordering by feature
            // keeps each feature's rows together, which the grouping loop below relies on, and the
            // descending level puts the highest level first.
            DataSet ds = Globals.DbManager.DbTools.SqlSelect(
    @"SELECT
	dbo.T_User.Utilisateur AS [UserName],
	dbo.T_UserGroup.Name AS [GroupName],
	dbo.T_UserGroupFeature.Feature AS [FeatureName],
	dbo.T_UserGroupFeature.DependMachine AS [DependMachine],
	dbo.T_UserGroupFeatureRight.Droit AS [RightLevel],
	dbo.T_UserGroupFeatureRight.ConcernedMachines AS [MachineList]
FROM
	dbo.T_UserGroupFeature
INNER JOIN dbo.T_UserGroupFeatureRight ON dbo.T_UserGroupFeature.ID = dbo.T_UserGroupFeatureRight.IDUserGroupFeature
INNER JOIN dbo.T_User
INNER JOIN dbo.T_User_T_UserGroup INNER JOIN dbo.T_UserGroup ON dbo.T_User_T_UserGroup.IDUserGroup = dbo.T_UserGroup.ID ON dbo.T_User.ID = dbo.T_User_T_UserGroup.IDUser ON dbo.T_UserGroupFeatureRight.IDUserGroup = dbo.T_UserGroup.ID
WHERE
	dbo.T_User.Utilisateur = @0
ORDER BY
	dbo.T_UserGroupFeature.Feature, dbo.T_UserGroupFeatureRight.Droit DESC",               // Pour positionner le droit le plus élevé en premier (permet en suite de ne pas le remplacer)
                new string[] { "@0" },
                new DbType[] { DbType.String },
                new object[] { userName });

            if (ds != null)
            {
                // Each server from the input is scanned against all rows. Machine-list entries
                // naming other servers are ignored on this pass and taken up when that server's
                // turn comes.
                foreach (KeyValuePair<string, List<string>> kvp in serverPotCommunsDict)
                {
                    string actServer = kvp.Key;
                    string actFeature = string.Empty;
                    foreach (DataRow row in ds.Tables[0].Rows)
                    {
                        // A new feature name closes the previous one: its map is stored under
                        // 'server/feature' only when it is non-empty, and a fresh map starts. The
                        // last feature is stored after the row loop.
                        if (!((string)row[ds.Tables[0].Columns["FeatureName"]]).Equals(actFeature))
                        {
                            if (!string.IsNullOrEmpty(actFeature) && machineRightLevelDict.Count > 0)
                            {
                                retDict.Add(string.Format("{0}/{1}", kvp.Key, actFeature), machineRightLevelDict);
                            }
                            machineRightLevelDict = new Dictionary<string, int>();
                            actFeature = (string)row[ds.Tables[0].Columns["FeatureName"]];
                        }
                        // RightLevel and MachineList are cast directly, so a null in either column
                        // throws out of this method, which has no try block.
                        int level = (int)row[ds.Tables[0].Columns["RightLevel"]];
                        string machineList = (string)row[ds.Tables[0].Columns["MachineList"]];
                        // Entries are trimmed after splitting on ',', so 'S1/M1, S1/M2' yields
                        // 'S1/M1' and 'S1/M2'. The test below compares the whole untrimmed list
                        // with '*'.
                        List<string> machineNameList = machineList.Split(',').Select(p => p.Trim()).ToList();
                        // Three forms of list are handled. '*' or an empty list grants the level
                        // under the key '*'. A list starting with '*' and containing '!' grants
                        // every machine of the server except the excluded ones. Any other list
                        // names server-qualified targets. Every branch keeps the larger level when
                        // a key is already present.
                        if (machineList.Equals("*") || string.IsNullOrEmpty(machineList))
                        {
                            if (machineRightLevelDict.ContainsKey("*"))
                            {
                                if (level > machineRightLevelDict["*"])
                                    machineRightLevelDict["*"] = level;
                            }
                            else
                                machineRightLevelDict.Add("*", level);
                        }
                        else if (machineList.Substring(0, 1).Equals("*") && (machineList.IndexOf('!') >= 0))
                        {
                            bool isExclusionForThisServer = false;
                            List<string> excludedMachines = new List<string>();
                            List<string> wantedMachines = Globals.DbConnector.DbEntities.T_Machine.Where(machine => machine.T_Serveur.Name == actServer).Select(machine => machine.Name).ToList();
                            wantedMachines.AddRange(kvp.Value);
                            wantedMachines.Add(kvp.Key);
                            foreach (string machineRight in machineNameList)
                            {
                                // Removing '!' before splitting turns '!S1/M9' into 'S1' and 'M9',
                                // and the bare '*' entry has no '/', so its length test fails and
                                // it is skipped.
                                string[] serverMachine = machineRight.Split(new char[] { '/' }).Select(p => p.Trim().Replace("!", "")).ToArray();
                                if (serverMachine.Length == 2)
                                {
                                    if (serverMachine[0].Equals(actServer))
                                    {
                                        if (serverMachine[1].Equals("*"))
                                        {
                                            isExclusionForThisServer = true;
                                            break;
                                        }
                                        else if (serverMachine[1].Contains("@"))
                                        {
                                            excludedMachines.Add(serverMachine[1]);
                                            List<string> atelierMachines = GetMachineListForAtelier(serverMachine[0], serverMachine[1].Replace("@", ""));
                                            foreach (string tmp in atelierMachines)
                                            {
                                                if (!excludedMachines.Contains(tmp))
                                                    excludedMachines.Add(tmp);
                                            }
                                        }
                                        else
                                        {
                                            excludedMachines.Add(serverMachine[1]);
                                        }
                                    }
                                }
                            }
                            // Remove drops one occurrence per excluded name and ignores names that
                            // are not present.
                            if (!isExclusionForThisServer)
                            {
                                foreach (string tmp in excludedMachines)
                                {
                                    wantedMachines.Remove(tmp);
                                }
                                foreach (string tmp in wantedMachines)
                                {
                                    string machineName = string.Format("{0}/{1}", actServer, tmp);
                                    if (machineRightLevelDict.ContainsKey(machineName))
                                    {
                                        if (level > machineRightLevelDict[machineName])
                                            machineRightLevelDict[machineName] = level;
                                    }
                                    else
                                        machineRightLevelDict.Add(machineName, level);
                                }
                            }
                        }
                        else
                        {
                            string wantedMachineName = string.Format("{0}/*", actServer);
                            foreach (string machineRight in machineNameList)
                            {
                                string[] serverMachine = machineRight.Split(new char[] { '/' }).Select(p => p.Trim()).ToArray();
                                if (serverMachine.Length == 2)
                                {
                                    if (serverMachine[0].Equals(actServer))
                                    {
                                        if (serverMachine[1].Equals("*"))
                                        {
                                            if (machineRightLevelDict.ContainsKey(wantedMachineName))
                                            {
                                                if (level > machineRightLevelDict[wantedMachineName])
                                                    machineRightLevelDict[wantedMachineName] = level;
                                            }
                                            else
                                                machineRightLevelDict.Add(wantedMachineName, level);
                                        }
                                        else
                                        {
                                            if (serverMachine[1].Contains("@"))
                                            {
                                                string atelierName = string.Format("{0}/{1}", actServer, serverMachine[1]);
                                                if (machineRightLevelDict.ContainsKey(atelierName))
                                                {
                                                    if (level > machineRightLevelDict[atelierName])
                                                        machineRightLevelDict[atelierName] = level;
                                                }
                                                else
                                                    machineRightLevelDict.Add(atelierName, level);

                                                List<string> atelierMachines = GetMachineListForAtelier(serverMachine[0], serverMachine[1].Replace("@", ""));
                                                foreach (string atelierMachine in atelierMachines)
                                                {
                                                    string machineName = string.Format("{0}/{1}", actServer, atelierMachine);
                                                    if (machineRightLevelDict.ContainsKey(machineName))
                                                    {
                                                        if (level > machineRightLevelDict[machineName])
                                                            machineRightLevelDict[machineName] = level;
                                                    }
                                                    else
                                                        machineRightLevelDict.Add(machineName, level);
                                                }
                                            }
                                            else
                                            {
                                                string machineName = string.Format("{0}/{1}", actServer, serverMachine[1]);
                                                if (machineRightLevelDict.ContainsKey(machineName))
                                                {
                                                    if (level > machineRightLevelDict[machineName])
                                                        machineRightLevelDict[machineName] = level;
                                                }
                                                else
                                                    machineRightLevelDict.Add(machineName, level);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Stores the last feature of this server's scan, skipping a server with an
                    // empty name, then starts a fresh map for the next server.
                    if (!string.IsNullOrEmpty(kvp.Key) && !string.IsNullOrEmpty(actFeature) && machineRightLevelDict.Count > 0)
                    {
                        retDict.Add(string.Format("{0}/{1}", kvp.Key, actFeature), machineRightLevelDict);
                    }
                    machineRightLevelDict = new Dictionary<string, int>();
                }
            }
            return retDict;
        }

        /// <summary>
        /// Returns the machine names of one atelier on one server, in name order, or an empty list
        /// when either name is unknown. There is no try block, so query errors leave the method,
        /// and GetServerFeatureMachineRightLevelDict does not catch them either.
        /// </summary>
        private static List<string> GetMachineListForAtelier(string serverName, string atelierName)
        {
            List<string> retList = new List<string>();

            DataSet ds = Globals.DbManager.DbTools.SqlSelect(
    @"SELECT
	dbo.T_Machine.Name AS [MachineName]
FROM
	dbo.T_Serveur
INNER JOIN dbo.T_Atelier ON dbo.T_Serveur.ID = dbo.T_Atelier.IDServeur
INNER JOIN dbo.T_Machine ON dbo.T_Atelier.ID = dbo.T_Machine.IDAtelier
WHERE
	dbo.T_Serveur.Name = @0
AND dbo.T_Atelier.Name = @1
ORDER BY
	dbo.T_Machine.Name",
                new string[] { "@0", "@1" },
                new DbType[] { DbType.String, DbType.String },
                new object[] { serverName, atelierName });

            if (ds != null)
            {
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    string machineName = (string)row[ds.Tables[0].Columns["MachineName"]];
                    retList.Add(machineName);
                }
            }
            return retList;
        }

        /// <summary>
        /// Reset the all cached values, a new query in the DB will be done when a feature will be in demand
        /// </summary>
        private static void ResetLoadedLists()
        {
            // Only the timestamps are cleared. The old lists stay in memory until the next
            // GetGroupsForUser or GroupRightForFeature call, which finds MinValue older than ten
            // seconds and reloads. AddUserGroup, UpdateUserGroup, AddUserToGroup,
            // RemoveUserFromGroup, RemoveGroup, RemoveUser and ChangeGroupRight call it before
            // they write.
            fGroupRightForFeatureListLastDate = DateTime.MinValue;
            fGroupUserListLastDate = DateTime.MinValue;
        }
    }
}
