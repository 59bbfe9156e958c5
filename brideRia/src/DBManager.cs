using System.Data.Objects.DataClasses;
using syreTix;

namespace brideRia
{
    /// <summary>
    /// Thin layer that always targets DbName.IcamNet and the shared Globals.DbConnector context.
    /// </summary>
    class DBManager
    {
        #region Properties

        private DBTools dbTools;
        public DBTools DbTools { get { return dbTools; } }
        #endregion

        #region Constructor and destructor
        public DBManager()
        {
            try
            {
                // If DBTools cannot be built from the params file, dbTools is null, so DbTools can
                // return null.
                dbTools = new DBTools(Globals.AppParams.GeneralConfigPath + "\\" + "icamnetclient.dbparams", Globals.AppParams.Culture);
            }
            catch
            {
                dbTools = null;
            }
        }
        #endregion


        #region Methods
        
        /// <summary>
        /// Ajoute un objet sans récupérer de valeur;
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        internal bool AddObject(EntityObject entityObj)
        {
            bool result = Globals.DbConnector.AddObject(entityObj, syreTix.DbName.IcamNet, Globals.DbConnector.DbEntities);
            return result;
        }

        /// <summary>
        /// Ajoute un objet et récupère l'identifiant généré
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        internal bool AddObject(EntityObject entityObj, out int entityId)
        {
            bool result = false;
            entityId = -1;

            if (Globals.DbConnector.AddObject(entityObj, DbName.IcamNet, Globals.DbConnector.DbEntities, out string insertId))
            {
                if (int.TryParse(insertId, out entityId))
                {
                    result = true;
                }
            }
            return result;
        }
        
        internal bool DeleteObject(EntityObject entityObj)
        {
            bool result = Globals.DbConnector.DeleteObject(entityObj, syreTix.DbName.IcamNet);
            return result;
        }
        /// <summary>
        /// Modifie un enregistement dans la base
        /// </summary>
        /// <param name="entityObj"></param>
        /// <returns></returns>
        internal bool ModifyObject(EntityObject entityObj)
        {
            bool result = Globals.DbConnector.ModifyObject(entityObj, syreTix.DbName.IcamNet);
            return result;
        }

        /// <summary>
        /// StoreWins overwrites local values with database values. The entity must be attached to
        /// the current DbEntities, which is no longer the case after ResetEntities.
        /// </summary>
        internal void RefreshEntity(EntityObject entity)
        {
            Globals.DbConnector.DbEntities.Refresh(System.Data.Objects.RefreshMode.StoreWins, entity);
        }
        #endregion
    }
}
