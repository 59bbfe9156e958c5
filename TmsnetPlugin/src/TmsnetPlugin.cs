/*
 * Static data-access helpers that read users, groups, servers, settings and tool data from the
 * shared entity context in Globals.DbConnector.DbEntities, from a separate short-lived TMSNET
 * context, and from per-server database files opened through DBTools. Settings queries are
 * narrowed per machine: GetMachineListByObject expands an enterprise, server, atelier, custom
 * group or single machine into machines, filtered by the server bin dirs in Globals.PluginParams,
 * and GetToolRangeFromMachine turns each machine's MdeParams into a tool-number range. Refresh
 * helpers reload entities from the store and ignore failures. DBManager forwards modify and delete
 * calls to the connector against the IcamNet database.
 */
namespace TmsnetPlugin
{
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Data;
	using System.Data.Common;
	using System.Data.Entity;
	using System.Data.Objects;
	using System.Data.Objects.DataClasses;
	using System.Data.SqlClient;
	using System.IO;
	using System.Linq;

	using brideRia;
	using syreTix;



	public static class DBAccess
	{
		private const bool ACCES_DB_DIRECT = true;
		private const bool ACCES_DB_INDIRECTE = false;

		/// <summary>
		/// Exact match on Utilisateur; returns the first matching row, or null when no user has
		/// that name.
		/// </summary>
		public static T_User GetUser(string nom)
		{
			T_User u = (from user in Globals.DbConnector.DbEntities.T_User
						where
							user.Utilisateur.Equals(nom) == true
						select user).FirstOrDefault();

			return u;
		}

		/// <summary>
		/// Returns null when no user has this ID.
		/// </summary>
		public static T_User GetUser(int id)
		{
			T_User u = (from user in Globals.DbConnector.DbEntities.T_User
						where
							user.ID == id
						select user).FirstOrDefault();

			return u;
		}

		public static T_UserGroup GetGroup(int id)
		{
			T_UserGroup groupe = (from o in Globals.DbConnector.DbEntities.T_UserGroup
								  where o.ID == id
								  select o).FirstOrDefault();

			return groupe;
		}

		/// <summary>
		/// Materializes every group, sorted by Name.
		/// </summary>
		public static List<T_UserGroup> GetGroups()
		{
			var groups = (from o in Globals.DbConnector.DbEntities.T_UserGroup
						  orderby o.Name
						  select o).ToList();

			return groups;
		}

		public static List<T_User> GetUsers()
		{
			var users = (from user in Globals.DbConnector.DbEntities.T_User
						 orderby user.Utilisateur
						 select user).ToList();

			return users;
		}

		/// <summary>
		/// Joins users to the link table on user ID and keeps links to idGroup, sorted by
		/// Utilisateur, leaving out the user named "icam". A user with more than one link row to
		/// the group appears once per row.
		/// </summary>
		public static List<T_User> GetUsersFromGroup(int idGroup)
		{
			ObjectSet<T_User> user = Globals.DbConnector.DbEntities.T_User;
			ObjectSet<T_User_T_UserGroup> link = Globals.DbConnector.DbEntities.T_User_T_UserGroup;

			var listUsers = user.Join(link, u => u.ID, l => l.IDUser, (u, l) => new { user = u, link = l })
								.Where(h => h.link.IDUserGroup == idGroup)
								.OrderBy(o => o.user.Utilisateur)
								.Select(s => s.user)
								.Where(u => u.Utilisateur != "icam")
								.ToList();

			return listUsers;
		}

		/// <summary>
		/// Same query as GetUsers: every user sorted by Utilisateur.
		/// </summary>
		public static List<T_User> GetListeUsers()
		{
			
			var data = (from user in Globals.DbConnector.DbEntities.T_User
				orderby user.Utilisateur
				select user).ToList();
			
			return data;
		}

		/// <summary>
		/// Returns null when no server row has this BinDir; GetMachineListByObject reads .ID from
		/// the result directly, so every configured bin dir is expected to match a server.
		/// </summary>
		public static T_Serveur GetServerByBinDir(string binDir)
		{
			var serveur = (from srv in Globals.DbConnector.DbEntities.T_Serveur
						   where srv.BinDir.Equals(binDir)
						   select srv
						   ).FirstOrDefault();

			return serveur;
		}

		/// <summary>
		/// Opens its own TMSNET context, disposed when the block ends. Note the argument order:
		/// plan is matched on DataTool01, kit on DataTool02 and outil on DataTool03.
		/// </summary>
		public static List<string> GetToolInfos(string kit, string plan, string outil)
		{
			List<string> result = new List<string>();

			using (TMSNET_DBEntities entities = Globals.GetTmsNetEntities())
			{
				var data = (from lt in entities.TMSLiveTool where lt.DataTool01 == plan where lt.DataTool02 == kit where lt.DataTool03 == outil select lt).FirstOrDefault();

				// Without a matching row the list stays empty; otherwise it holds six strings in
				// this fixed order: DataTool04, 05, 06, 07, 10, 19.
				if (data != null)
				{
					result.Add(data.DataTool04.ToString());
					result.Add(data.DataTool05.ToString());
					result.Add(data.DataTool06.ToString());
					result.Add(data.DataTool07.ToString());
					result.Add(data.DataTool10.ToString());
					result.Add(data.DataTool19.ToString());
				}
			}

			return result;
		}

		/// <summary>
		/// inconnu is returned for any object that is not one of the five Main types.
		/// </summary>
		public enum DBType { entreprise, serveur, atelier, groupePerso, machine, inconnu };

		/// <summary>
		/// Tests run in this order and the first match wins; a null argument fails every is test
		/// and gives inconnu.
		/// </summary>
		public static DBType GetTypeOfDBObj(Object obj)
		{
			DBType type;
			if (obj is MainAtelier)
			{
				type = DBType.atelier;
			}
			else if (obj is MainServeur)
			{
				type = DBType.serveur;
			}
			else if (obj is MainEntreprise)
			{
				type = DBType.entreprise;
			}
			else if (obj is MainGroupePerso)
			{
				type = DBType.groupePerso;
			}
			else if (obj is MainMachine)
			{
				type = DBType.machine;
			}
			else
			{
				type = DBType.inconnu;
			}
			return type;
		}

		/// <summary>
		/// Returns a deferred query. With forceRefresh the refresh enumerates it once to reload
		/// tracked entities from the store, and the caller's enumeration runs it again.
		/// </summary>
		public static IQueryable<TMSSettings> GetAllSettings(bool forceRefresh = false)
		{
			IQueryable<TMSSettings> SettingsListLiveData = from data in Globals.DbConnector.DbEntities.TMSSettings
														   select data;

			if (forceRefresh)
				RefreshEntitiesStoreWins(SettingsListLiveData);

			return SettingsListLiveData;
		}

		/// <summary>
		/// Refresh all entities of the context with store values
		/// </summary>
		/// <param name="collection"></param>
		public static void RefreshEntitiesStoreWins(IEnumerable collection)
		{
			// Any refresh error is discarded and the entities keep their current values.
			try
			{
				Globals.DbConnector.DbEntities.Refresh(System.Data.Objects.RefreshMode.StoreWins, collection);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Refresh one entity of the context with store values
		/// </summary>
		/// <param name="entity"></param>
		public static void RefreshEntitiesStoreWins(object entity)
		{
			try
			{
				Globals.DbConnector.DbEntities.Refresh(System.Data.Objects.RefreshMode.StoreWins, entity);
			}
			catch
			{
			}
		}

		/// <summary>
		/// Récupère la liste des machines en fonction de l'object passé en paramètre (entreprise, serveur, groupe perso, atelier, machine seule)
		/// </summary>
		/// <param name="obj">Peut etre : MainEntreprise, MainServeur, MainGroupePerso, MainAtelier, MainMachine</param>
		/// <returns>Une liste des machines</returns>
		private static List<MainMachine> GetMachineListByObject(object obj)
		{
			// An empty serverIdInParams means no server filter. Example: configured dirs mapping
			// to IDs 3 and 5, and an enterprise with servers 3, 4, 5, give the machines of servers
			// 3 and 5 only.
			List<MainMachine> result = new List<MainMachine>();			//	Variable qui contiendra la liste des machines filtré
			int objServId = 0;
			List<int> serverIdInParams = new List<int>();					//	Liste des ID des serveurs en fonction des voies transmisent
			foreach (var voie in Globals.PluginParams.ServerBinDirList)
			{
				serverIdInParams.Add(GetServerByBinDir(voie).ID);
			}

			DBAccess.DBType typeObj = GetTypeOfDBObj(obj);
			switch (typeObj)
			{
				case DBType.entreprise:
					MainEntreprise entreprise = obj as MainEntreprise;
					foreach (MainServeur serveur in entreprise.ServeurList)
					{
						objServId = serveur.ServeurID;
						if (serverIdInParams.Count == 0 || serverIdInParams.Contains(objServId))
						{
							result.AddRange(serveur.MachineList);
						}
					}
					break;
				case DBType.serveur:
					objServId = (obj as MainServeur).ServeurID;
					if (serverIdInParams.Count == 0 || serverIdInParams.Contains(objServId))
					{
						// The server's own MachineList instance is returned, not a new list, so
						// changes made by callers reach the server object.
						result = (obj as MainServeur).MachineList;
					}
					break;
				case DBType.groupePerso:
					// Custom groups skip the server filter and return their own MachineList
					// instance.
					result = (obj as MainGroupePerso).MachineList;
					break;
				case DBType.atelier:
					objServId = (obj as MainAtelier).Serveur.ServeurID;
					if (serverIdInParams.Count == 0 || serverIdInParams.Contains(objServId))
					{
						result = (obj as MainAtelier).MachineList;
					}
					break;
				case DBType.machine:
					objServId = (obj as MainMachine).Serveur.ServeurID;
					if (serverIdInParams.Count == 0 || serverIdInParams.Contains(objServId))
					{
						result.Add(obj as MainMachine);
					}
					break;
			}
			// For inconnu, or when the server is filtered out, the result is an empty list.
			return result;
		}
		/// <summary>
		/// Récupère la liste des voies de l'entité donnée
		/// </summary>
		/// <param name="obj">Peut etre : MainEntreprise, MainServeur, MainGroupePerso, MainAtelier, MainMachine </param>
		/// <returns>Une liste de voie</returns>
		public static List<string> GetBinDirByObject(object obj)
		{
			List<string> result = new List<string>();
			DBAccess.DBType typeObj = GetTypeOfDBObj(obj);
			switch (typeObj)
			{
				case DBType.entreprise:
					MainEntreprise entreprise = obj as MainEntreprise;
					foreach (var serveur in entreprise.ServeurList)
					{
						result.Add(serveur.BinDir);
					}
					break;
				case DBType.serveur:
					result.Add((obj as MainServeur).BinDir);
					break;
				case DBType.atelier:
					result.Add((obj as MainAtelier).Serveur.BinDir);
					break;
				case DBType.machine:
					result.Add((obj as MainMachine).Serveur.BinDir);
					break;
			}
			return result;
		}
		/// <summary>
		/// Get la liste des paramètres outils en fonction 
		///		d'une requete passée en paramètre
		///		Des personnalisations choisis
		///		De l'entreprise sélectionné
		/// </summary>
		/// <param name="request">La requete à effectué</param>
		/// <param name="obj">Peut etre : MainEntreprise, MainServeur, MainGroupePerso, MainAtelier, MainMachine </param>
		/// <returns></returns>
		public static IEnumerable<TMSSettings_History> GetSettingsListByRequest(IQueryable<TMSSettings_History> request, object obj, bool forceRefresh = false)
		{
			// Runs the request once per machine, keeping rows for that machine's name whose ToolNr
			// falls in its range. Example: range "010" to "050" keeps ToolNr "025" and drops
			// "051". Rows from different machines are appended in machine order.
			List<TMSSettings_History> result = new List<TMSSettings_History>();

			foreach (MainMachine machine in GetMachineListByObject(obj))
			{
				string machineName = machine.Name;
				Tuple<string, string> toolRange = GetToolRangeFromMachine(machine);
				result.AddRange(from item in request
								where
									item.MachineName == machineName &&
									item.ToolNr.CompareTo(toolRange.Item1) >= 0 &&
									item.ToolNr.CompareTo(toolRange.Item2) <= 0
								select item);
			}

			// The refresh covers the whole TMSSettings_History set after the rows were read, so
			// tracked returned entities get store values. The non-short-circuit & evaluates both
			// sides but yields the same result as &&.
			if (result.Count > 0 & forceRefresh)
				RefreshEntitiesStoreWins(Globals.DbConnector.DbEntities.TMSSettings_History);

			// Returns null, not an empty sequence, when nothing matched.
			if (result.Count > 0)
				return result;
			else
				return null;
		}

		/// <summary>
		/// Same per-machine name and tool-range filtering as the TMSSettings_History overload,
		/// refreshing the TMSSettings set instead and returning null when nothing matched.
		/// </summary>
		public static IEnumerable<TMSSettings> GetSettingsListByRequest(IQueryable<TMSSettings> request, object obj, bool forceRefresh = false)
		{
			List<TMSSettings> result = new List<TMSSettings>();

			foreach (MainMachine machine in GetMachineListByObject(obj))
			{
				string machineName = machine.Name;
				Tuple<string, string> toolRange = GetToolRangeFromMachine(machine);
				result.AddRange(from item in request
								where
									item.MachineName == machineName &&
									item.ToolNr.CompareTo(toolRange.Item1) >= 0 &&
									item.ToolNr.CompareTo(toolRange.Item2) <= 0
								select item);
			}

			if (result.Count > 0 & forceRefresh)
				RefreshEntitiesStoreWins(Globals.DbConnector.DbEntities.TMSSettings);

			if (result.Count > 0)
				return result;
			else
				return null;
		}

		public static IEnumerable<TMSLiveTool> GetLiveToolListByRequest(IList<TMSLiveTool> request, object obj, bool forceRefresh = false)
		{
			List<TMSLiveTool> result = new List<TMSLiveTool>();

			// Copies the given items into a new list; returns null when there are none.
			result.AddRange(from item in request select item);

			if (result.Count > 0)
				return result;
			else
				return null;
		}

		/// <summary>
		/// Get la plage de tools de la machine en paramètre
		/// </summary>
		/// <param name="machine">La machine concernée</param>
		/// <returns>Un tuple; dont le Item1 est la valeur minimum de la plage et le Item2 la valeur max</returns>
		private static Tuple<string, string> GetToolRangeFromMachine(MainMachine machine)
		{
			// Defaults to "001"-"999" when MdeParams is null, has 77 or fewer entries, fails to
			// parse, or holds a minimum below 1 or above the maximum.
			string valueMin = "001";
			string valueMax = "999";
			if (machine.MdeParams != null && machine.MdeParams.Length > 77)
			{
				try
				{
					// Entries 76 and 77 hold the minimum and maximum tool numbers; a parse error
					// is caught below and the defaults are kept.
					int valMin = int.Parse(machine.MdeParams[76]);
					int valMax = int.Parse(machine.MdeParams[77]);
					if (valMin >= 1 && valMin <= valMax)
					{
						// Formats to at least three digits so string comparison with ToolNr
						// matches numeric order: 5 and 120 give "005" and "120". A maximum of 1200
						// stays four digits.
						valueMin = String.Format("{0:000}", valMin);
						valueMax = String.Format("{0:000}", valMax);
					}
				}
				catch { }
			}
			return new Tuple<string, string>(valueMin, valueMax);
		}

		/// <param name="machineName">Le nom de la machine dont on recherche l'atellier</param>
		public static string FindAtelierNameByMachineName(string machineName)
		{
			// Joins ateliers to machines; returns an empty string when no machine has this name or
			// it has no atelier.
			var atelier = (from atl in Globals.DbConnector.DbEntities.T_Atelier
						   join mach in Globals.DbConnector.DbEntities.T_Machine on atl.ID equals mach.T_Atelier.ID
						   where mach.Name == machineName
						   select atl
						  ).FirstOrDefault();

			if (atelier == null)
				return string.Empty;
			else
				return atelier.Name;
		}

		public static MainMachine FindMachineByMachineName(string machineName)
		{
			// Searches the in-memory Globals.Entreprise.MachineList, not the database; null when
			// absent.
			MainMachine machine = (from mac in Globals.Entreprise.MachineList
								   where mac.Name == machineName
								   select mac).FirstOrDefault();

			return machine;
		}

		public static bool ModifyTMSSettings(TMSSettings item)
		{
			return Globals.DbManager.ModifyObject(item);
		}

		public static bool ModifyTMSSettingsHistory(TMSSettings_History item)
		{
			return Globals.DbManager.ModifyObject(item);
		}

		/// <summary>
		/// Opens the server database described by BDENETSERVER.dbparams in binDirPath and sums
		/// VALUE over DOUBLON rows. With no rows the SUM is NULL and 0 is returned. Errors from
		/// opening or querying propagate after the connection is closed.
		/// </summary>
		public static int GetDoublon(string binDirPath)
		{
			string dbFullName = Path.Combine(binDirPath, "BDENETSERVER.dbparams");

			int retValue = 0;

			DBTools dbTools = null;
			DbConnection cnn = null;
			try
			{
				dbTools = new DBTools(dbFullName, System.Globalization.CultureInfo.InvariantCulture);
				cnn = dbTools.OpenConnection();

				string queryString = "SELECT SUM(CAST(VALUE AS INT)) AS VARIABLE FROM MACHINE_STATUS Where VARIABLE = 'DOUBLON'";
				DataSet ds = dbTools.SqlSelect(queryString);
				if (ds.Tables[0].Rows[0].ItemArray[0] != null && ds.Tables[0].Rows[0].ItemArray[0] != DBNull.Value)
					retValue = (int)ds.Tables[0].Rows[0].ItemArray[0];
			}
			finally
			{
				CloseDbToolConnection(dbTools, cnn);
			}

			return retValue;
		}

		/// <summary>
		/// Sets every DOUBLON value to 0. A failing UPDATE is ignored, while a failure to open the
		/// connection propagates after the finally block runs.
		/// </summary>
		public static void ResetDoublon(string binDirPath)
		{
			string dbFullName = binDirPath + "\\" + "BDENETSERVER.dbparams";

			DBTools dbTools = null;
			DbConnection cnn = null;
			try
			{
				dbTools = new DBTools(dbFullName, System.Globalization.CultureInfo.InvariantCulture);
				cnn = dbTools.OpenConnection();
				string queryString = "UPDATE MACHINE_STATUS SET VALUE = 0 Where VARIABLE = 'DOUBLON'";
				try
				{
					dbTools.SqlNonQuery(queryString);
				}
				catch
				{
					//	Osef
				}
			}
			finally
			{
				CloseDbToolConnection(dbTools, cnn);
			}
		}


		/// <summary>
		/// Does nothing when either argument is null, e.g. when OpenConnection threw before cnn was
		/// set; close errors are discarded.
		/// </summary>
		private static void CloseDbToolConnection(DBTools dbTools, DbConnection dbConnection)
		{
			if (dbTools == null || dbConnection == null)
				return;

			try
			{
				dbTools.CloseConnection(dbConnection);
			}
			catch { }
		}
	}


	internal class DBManager
	{
		internal bool AddObject(EntityObject entityObj)
		{
			return true;
		}

		internal bool AddObject(EntityObject entityObj, out string insertID)
		{
			insertID = string.Empty;
			return true;
		}

		internal bool DeleteObject(EntityObject entityObj)
		{
			// Delete and modify target the IcamNet database through the shared connector.
			return Globals.DbConnector.DeleteObject(entityObj, DbName.IcamNet);
		}

		internal bool ModifyObject(EntityObject entityObj)
		{
			return Globals.DbConnector.ModifyObject(entityObj, DbName.IcamNet);
		}

		/// <summary>
		/// Errors during the refresh are swallowed by DBAccess.RefreshEntitiesStoreWins.
		/// </summary>
		internal void RefreshEntity(object entity)
		{
			DBAccess.RefreshEntitiesStoreWins(entity);
		}
	}
}
