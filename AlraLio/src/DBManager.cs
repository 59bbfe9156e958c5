using brideRia;
using System;
using System.Data.Objects.DataClasses;

namespace AlraLio
{
    /// <summary>
    /// Every call goes through the shared Globals.DbConnector and targets the ALRALIO
    /// database, so this class keeps no connection or state of its own.
    /// </summary>
    internal class DBManager
    {
        #region Methods

        #region Public Methods

        /// <summary>
        /// Ajoute un object à la base de donnée
        /// </summary>
        /// <param name="entityObj">Object à enregistrer</param>
        /// <returns>True sauvegarde OK</returns>
        internal bool AddObject(EntityObject entityObj)
        {
            // The result is whatever the connector reports; true means the save succeeded, and
            // callers must check it because no exception is raised here.
            return Globals.DbConnector.AddObject(entityObj, syreTix.DbName.EvdeRex, Globals.DbConnector.DbEntities);
        }

        /// <summary>
        /// Ajoute un object à la base de donnée et donne son ID en out
        /// </summary>
        /// <param name="entityObj">Object à enregistrer</param>
        /// <param name="insertID">Id d'insertion</param>
        /// <returns>True sauvegarde OK</returns>
        internal bool AddObject(EntityObject entityObj, out string insertID)
        {
            // insertID is a string, so callers holding a numeric key must parse it themselves.
            return Globals.DbConnector.AddObject(entityObj, syreTix.DbName.EvdeRex, Globals.DbConnector.DbEntities, out insertID);
        }

        /// <summary>
        /// Efface un object de la base de donnée
        /// </summary>
        /// <param name="entityObj">Object à supprimer</param>
        /// <returns>True sauvegarde OK</returns>
        internal bool DeleteObject(EntityObject entityObj)
        {
            // Unlike AddObject, no entity context is passed here, so the connector decides which
            // context the object is removed from.
            return Globals.DbConnector.DeleteObject(entityObj, syreTix.DbName.EvdeRex);
        }

        /// <summary>
        /// Modifie un object de la base de donnée
        /// </summary>
        /// <param name="entityObj">Object à modifier</param>
        /// <returns>True sauvegarde OK</returns>
        internal bool ModifyObject(EntityObject entityObj)
        {
            return Globals.DbConnector.ModifyObject(entityObj, syreTix.DbName.EvdeRex);
        }

        #endregion Public Methods

        #endregion Methods
    }
}
