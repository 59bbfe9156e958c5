using System;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.Reflection;
using syreTix;

namespace brideRia
{
    /// <summary>
    /// Client-side database access: adds, changes, deletes and SQL are sent as commands to the
    /// server through Globals.SrvComm, while the local context here serves reads and refreshes.
    /// </summary>
    public class DBConnector
    {
        #region Fields

        private string connectionString;
        private IcamNet_Entities fDbEntities;
        #endregion

        #region Properties
        public IcamNet_Entities DbEntities
        {
            get
            {
                return fDbEntities;
            }
        }
        #endregion

        #region Constructor and destructor
        /// <summary>
        /// Any failure is only logged as a start error, so fDbEntities stays null and DbEntities
        /// returns null, and SaveChanges and ResetEntities will then throw.
        /// </summary>
        public DBConnector()
        {
            try
            {
                connectionString = syreTix.DBTools.GetEntityConnectionString(Globals.AppParams.DbParamsFile);
                fDbEntities = new IcamNet_Entities(connectionString);
                if (Globals.AppParams.Debug)
                {
                    Globals.LogSystem.WriteLog(string.Format("DBConnector: {0}", Globals.AppParams.DbParamsFile), true);
                }
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_16", ex.Message));
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Replaces the context with a new one built from the same connection string, so entities
        /// tracked by the old context are no longer attached to DbEntities.
        /// </summary>
        public void ResetEntities()
        {
            fDbEntities = new IcamNet_Entities(connectionString);
        }
        /// <summary>
        /// Sauvegarde des données via le contexte de données
        /// </summary>
        public void SaveChanges()
        {
            // Saves only what the local context tracks; records added, changed or deleted through
            // the server commands below never pass through here.
            fDbEntities.SaveChanges();
        }

        /// <summary>
        /// Ajout d'un objet à une collection d'entity
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        public bool AddObject(EntityObject entityObj, syreTix.DbName dbName, ObjectContext dbEntities)
        {
            string[] tabMessages;
            return TrtmtAddObject(entityObj, dbName, dbEntities, out tabMessages);
        }
        /// <summary>
        /// Ajout d'un objet à une collection d'entity, récupération de l'ID généré par MySQL
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        public bool AddObject(EntityObject entityObj, syreTix.DbName dbName, ObjectContext dbEntities, out string insertID)
        {
            bool resultat;
            insertID = "0";
            string[] tabMessages;
            resultat = TrtmtAddObject(entityObj, dbName, dbEntities, out tabMessages);
            if (tabMessages.Length != 0)
            {
                insertID = tabMessages[0];
            }
            return resultat;
        }
        /// <summary>
        /// Ajout d'un objet à une collection d'entity
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        private bool TrtmtAddObject(EntityObject entityObj, syreTix.DbName dbName, ObjectContext dbEntities, out string[] messages)
        {
            bool resultat;
            string response;

            // On failure the server response is shown to the user under the AddObject name and
            // false is returned.
            if (!(resultat = Globals.SrvComm.SendCommand(dbName, "%ADDOBJ", entityObj, out response, out messages)))
            {
                Globals.LogSystem.ShowError(response, "DBConnector.AddObject");
                return resultat;
            }

            _ = entityObj.EntityState;

            return resultat;
        }

        /// <summary>
        /// Ajout d'un objet à un objet d'une collection d'entites
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        public Boolean AddObjectToObject(EntityObject entityObj, EntityObject entityObjToAdd, string entityCollectionName, syreTix.DbName dbName, ObjectContext dbEntities)
        {
            string response;
            object[] tabObjects = { entityObj, entityObjToAdd, entityCollectionName };

            bool resultat = Globals.SrvComm.SendCommand(dbName, "%ADDOBJTOOBJ", tabObjects, out response);
            if (!resultat)
            {
                Globals.LogSystem.ShowError(response, "DBConnector.AddObjectToObject");
            }
            return resultat;
        }

        /// <summary>
        /// Supprime un objet de la collection d'entity
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        public bool DeleteObject(EntityObject entityObj, syreTix.DbName dbName)
        {
            string response;
            bool resultat = Globals.SrvComm.SendCommand(dbName, "%DELOBJ", entityObj, out response);
            if (!resultat)
            {
                Globals.LogSystem.ShowError(response, "DBConnector.DeleteObject");
            }
            return resultat;
        }

        /// <summary>
        /// Modifie un enregistrement
        /// </summary>
        /// <param name="entityObj"></param>
        /// <param name="dbName"></param>
        public bool ModifyObject(EntityObject entityObj, syreTix.DbName dbName)
        {
            string response;
            bool resultat = Globals.SrvComm.SendCommand(dbName, "%MODIFOBJ", entityObj, out response);
            if (!resultat)
            {
                Globals.LogSystem.ShowError(response, "DBConnector.ModifyObject");
            }
            return resultat;
        }
        /// <summary>
        /// Demande de lecture des paramètres du client de messagerie courrier électronique (SMTP)
        /// </summary>
        /// <returns></returns>
        public bool ReadSmtpCst(out string[] messages)
        {
            string resultat;
            bool cmdReussie = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%SMTPCST", "SMTPparams", out resultat, out messages);
            if (!cmdReussie)
            {
                Globals.LogSystem.ShowError(resultat, "DBConnector.ReadSmtpCst");
            }
            return cmdReussie;
        }
        /// <summary>
        /// Demande du service d'envoi de message SMTP sur le serveur iCAMNetServer
        /// </summary>
        /// <param name="command"></param>
        /// <returns></returns>
        public bool SendSmtp(string command)
        {
            string response;
            bool cmdReussie = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%SMTPSEND", command, out response);
            if (!cmdReussie)
            {
                Globals.LogSystem.ShowError(response, "DBConnector.SendSmtp");
            }
            return cmdReussie;
        }
        /// <summary>
        /// Demande du service d'envoi de message SMS sur le serveur iCAMNetServer
        /// </summary>
        /// <param name="command"></param>
        /// <returns></returns>
        public bool SendSmsMail(string command)
        {
            string response;
            bool cmdReussie = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%SMSMAILSEND", command, out response);
            if (!cmdReussie)
            {
                Globals.LogSystem.ShowError(response, "DBConnector.SendSmsMail");
            }
            return cmdReussie;
        }
        /// <summary>
        /// Execute une requête SQL en mode direct sans utiliser les objets d'accès Entity
        /// </summary>
        /// <param name="request"></param>
        public bool ExecuteSql(DbName dbName, SqlReq request, Boolean noRefresh)
        {
            string response;
            bool boolResult;
            if (request != null && !string.IsNullOrEmpty(request.Request))
            {
                boolResult = Globals.SrvComm.SendCommand(dbName, noRefresh ? "%SQLNOREFRESH" : "%SQL", request, out response);
                if (!boolResult)
                {
                    // The SQL text is put before the server response so the failing statement
                    // appears in the error.
                    Globals.LogSystem.ShowError(request.Request + "\r\n" + response, "DBConnector.ExecuteSql");
                }
            }
            else
            {
                boolResult = false;
                if (request == null)
                    response = "Request is null !";
                else if (string.IsNullOrEmpty(request.Request))
                    response = "Request is empty !";
                else
                    response = string.Format("Request = {0}", request.Request);
                Globals.LogSystem.ShowError(response, "DBConnector.ExecuteSql");
            }
            return boolResult;
        }

        /// <summary>
        /// Demande de l'équipe d'une machine à un instant donné
        /// </summary>
        /// <param name="instant"></param>
        /// <param name="serverId"></param>
        /// <param name="groupeName"></param>
        /// <param name="machineName"></param>
        /// <returns></returns>
        public bool GetTeam(DateTime instant, int serverId, string groupeName, string machineName, out string[] messages)
        {
            string resultat;
            // The instant uses the "s" pattern (yyyy-MM-ddTHH:mm:ss, no time zone) and both values
            // use the invariant culture, so the text does not depend on the client's regional
            // settings.
            object[] objects = { instant.ToString("s", System.Globalization.CultureInfo.InvariantCulture),
                                serverId.ToString(System.Globalization.CultureInfo.InvariantCulture),
                                groupeName, machineName };
            // Fields are joined with "%\t". For example, server 3, group "G1" and machine "M2"
            // give "<instant>%\t3%\tG1%\tM2". A name containing "%\t" would shift the fields that
            // follow it.
            var obj = String.Join("%\t", objects);
            bool boolResult = Globals.SrvComm.SendCommand(DbName.IcamNet, "%GETTEAM", obj, out resultat, out messages);
            if (!boolResult)
            {
                Globals.LogSystem.ShowError("GetTeam\r\n" + resultat, "DBConnector.GetTeam");
            }
            return boolResult;
        }

        /// <summary>
        /// Teste si une propriété d'un objet est une propriété simple
        /// </summary>
        /// <param name="property"></param>
        /// <returns></returns>
        private bool IsScalarPropety(PropertyInfo property)
        {
            bool resultat = false;
            foreach (object o in property.GetCustomAttributes(false))
            {
                if (o.GetType().Name == typeof(EdmScalarPropertyAttribute).Name)
                {
                    resultat = true;
                    break;
                }
            }
            return resultat;
        }

        /// <summary>
        /// Teste si une propriété d'un objet est une propriété de type Entity collection
        /// </summary>
        /// <param name="property"></param>
        /// <returns></returns>
        private bool IsNavigationPropety(PropertyInfo property)
        {
            bool resultat = false;
            foreach (object o in property.GetCustomAttributes(false))
            {
                if (o.GetType().Name == typeof(EdmRelationshipNavigationPropertyAttribute).Name)
                {
                    resultat = true;
                    break;
                }
            }
            return resultat;
        }
        #endregion
    }
}
