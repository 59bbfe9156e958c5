/*
 * Opens the Entity Framework context for the IcamNet database, using a connection string built
 * from the plugin's database parameters file. If construction fails, the error is written to the
 * startup log and the context stays null. ResetEntities builds a fresh context from the same
 * stored string.
 */
using System;
using System.Data.SqlClient;
using syreTix;
using System.Data.Entity;

namespace LorroTro
{
	/// <summary>
	/// Description of Connector for DradeNor.
	/// </summary>
	internal class DradeNorConnector
	{  	
		private brideRia.IcamNet_Entities fMmsEntities;
    	private string connectionString;
    	
    	internal brideRia.IcamNet_Entities MmsEntities {
    		get { return fMmsEntities; }
    	}

   		#region Init & Connect
    	
    	internal DradeNorConnector()
		{
			try	{
                connectionString = (DBTools.GetEntityConnectionString(Globals.PluginParams.DbParamsFile));
                fMmsEntities = new brideRia.IcamNet_Entities(connectionString);
            } catch (Exception e) {
                Globals.LogSystem.WriteStartErrors(Globals.Lang.GetMsg("msg_19", e.Message));
	        }
		}  
        
        /// <summary>
        /// Relies on connectionString having been set by the constructor. Any entities tracked by
        /// the previous context are no longer reachable through MmsEntities.
        /// </summary>
        public void ResetEntities(){
            fMmsEntities = new brideRia.IcamNet_Entities(connectionString);
        }
   		#endregion

	}

}
