/*
 * Builds the recipient list shown for a note. In read-only mode it copies the note's own
 * recipients and marks them all selected. Otherwise it lists every database user except three
 * administrative names. It marks as selected each user whose user-team key is already among the
 * note's recipients, and reuses that recipient's timestamp and comment. Users whose name matches
 * the configured team pattern get one entry per team, with teams numbered from 1. The team count
 * is read once, in the constructor, from an ini file in the bin directory of the server reached
 * through the note.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using brideRia;
using syreTix;

namespace AlraLio
{
	public class Destinataires
	{
		readonly NoteModel noteModel;
		readonly bool readOnly;

		readonly int nbrTeam;

		public Destinataires(NoteModel noteModel, bool readOnly)
		{
			this.noteModel = noteModel;
			this.readOnly = readOnly;

			// Computed once here, so repeated GetList calls do not reread the ini file.
			nbrTeam = GetTeamCount();
		}

		/// <summary>
		/// Donne l'arraylist des destinataires
		/// </summary>
		public List<DestinataireModel> GetList()
		{
			var list = new List<DestinataireModel>();

			if (readOnly)
			{
				// Les destinataires sont clonés
				// afin de ne pas modifier les données en place.
				list = noteModel.Destinataires.Select(nd => new DestinataireModel(nd.IDDestinataire, true, nd.Name, nd.Team, nd.Timestamp, nd.Comment)).ToList();
			}
			else
			{
				// Pour protéger les données en place, on crée notre propre set dans ce cas.
				Func<DestinataireModel, string> f = (e) => DestinataireModel.CreateKeyUserTeam(e.IDDestinataire, e.Team);
				// ToDictionary throws if two of the note's recipients share the same user-team
				// key.
				var mapDestinataire = noteModel.Destinataires.ToDictionary(f);

				string[] adminUsers = new string[] { "admin", "default", "icam" };
				var cachedUserIcamNet = (from u in DBAcces.GetUsers()
										 where !string.IsNullOrEmpty(u.Utilisateur) &&
											   !adminUsers.Contains(u.Utilisateur)
										 select u).ToList();

				// The capacity is only a starting size, since generic users add one entry per
				// team.
				list = new List<DestinataireModel>(cachedUserIcamNet.Count);
				foreach (var user in cachedUserIcamNet)
				{
					list.AddRange(GetDestinataireList(user, mapDestinataire));
				}
			}

			return list;
		}

		private List<DestinataireModel> GetDestinataireList(T_User user, Dictionary<string, DestinataireModel> mapDestinataire)
		{
			DestinataireModel destinataire;

			string pattern = Globals.PluginParams.PatternForTeam;

			var list = new List<DestinataireModel>();

			// With no pattern configured, every user gets exactly one entry with an empty team.
			if (!string.IsNullOrEmpty(pattern))
			{
				// Loop for all team
				bool genericUser = false;
				try
				{
					// Si le pattern correspond au nomde l'utilisateur,
					// alors il s'agit d'un utilisateur générique.
					if (Regex.Match(user.Utilisateur, pattern, RegexOptions.Compiled | RegexOptions.CultureInvariant).Success)
					{
						genericUser = true;

						// Example: with nbrTeam 3 this adds teams "1", "2" and "3". With nbrTeam
						// 0, a matching user gets no entry at all, because genericUser is already
						// true and the fallback below is skipped.
						for (int i = 0; i < nbrTeam; i++)
						{
							destinataire = CreateDestinataireModel(user, string.Format("{0}", i + 1), mapDestinataire);
							list.Add(destinataire);
						}
					}
				}
				catch (Exception exc)
				{
					// An invalid pattern makes Regex.Match throw before genericUser is set. The
					// user then falls back to a single entry without a team.
					var exceptionMessage = "Erreur durant l'analyse d'un nom générique : " + (exc.InnerException == null ? exc.Message : exc.InnerException.Message);
					
					Globals.LogSystem.ShowError(exceptionMessage, "GetDestinataireList");
					Globals.LogSystem.WriteLog(exceptionMessage, true);
				}

				if (!genericUser)
				{
					destinataire = CreateDestinataireModel(user, string.Empty, mapDestinataire);
					list.Add(destinataire);
				}
			}
			else
			{
				destinataire = CreateDestinataireModel(user, string.Empty, mapDestinataire);
				list.Add(destinataire);
			}

			return list;
		}

		/// <summary>
		/// Obtenir le nombre d'équipes
		/// </summary>
		private int GetTeamCount()
		{
			// Valeur par défaut 
			int teamsCount = 0;

			// Recherche la structure
			T_Serveur iCAMNetServer = GetServer();
			if (iCAMNetServer != null)
			{
				try
				{
					// Lecture de CALCOLOREQUIPE
					Init initB = new Init(iCAMNetServer.BinDir + @"\bdenet.ini", true, true);
					if (initB.FileExists)
					{
						try
						{
							string teamInString = string.Empty;
							if ((initB.TryGetParamValue(@"CALCOLOREQUIPE", out teamInString) &&
								!string.IsNullOrEmpty(teamInString)))
							{ 
								// Only the number of comma-separated values is used. Example:
								// "a,b,c" gives 3.
								teamsCount = teamInString.Split(",".ToCharArray()).Length;
							}
						}
						catch (Exception exc2)
						{
							Globals.LogSystem.WriteLog("[Destinataires] Error during Team count :: " + exc2.Message, true);
						}
					}
				}
				catch (Exception exc)
				{
					Globals.LogSystem.WriteLog("[Destinataires] Error during Team count :: " + exc.Message, true);
				}
			}
			// Stays 0 when no server is found, the file is missing, the key is absent or empty, or
			// reading fails.
			return teamsCount;
		}

		/// <summary>
		/// Récupérer le serveur qui pour la note que nous gérons
		/// </summary>
		/// <returns>null si non trouvé</returns>
		private T_Serveur GetServer()
		{
			T_Note note = this.noteModel.NoteDB;

			// Checked in this order: the note's own server, its workshop's server, then a personal
			// group (which yields null), then its machine's server.
			if (note.T_Serveur != null)
			{
				return note.T_Serveur;
			}
			else if (note.T_Atelier != null)
			{
				return note.T_Atelier.T_Serveur;
			}
			else if (note.T_GroupePerso != null)
			{
				return null;
			}
			else if (note.T_Machine != null)
			{
				return note.T_Machine.T_Serveur;
			}
			else
			{
				return null;
			}
		}

		private static DestinataireModel CreateDestinataireModel(T_User user, string team, Dictionary<string, DestinataireModel> mapDestinataire)
		{
			DestinataireModel destinataire;
			string key = DestinataireModel.CreateKeyUserTeam(user.ID, team);
			// Selected means the note already has a recipient with this key. Its timestamp and
			// comment are then carried over.
			bool selected = mapDestinataire.ContainsKey(key);
			
			if (selected)
			{
				var foundDestinataire = mapDestinataire[key];
				destinataire = new DestinataireModel(user.ID, selected, user.Utilisateur, team, foundDestinataire.Timestamp, foundDestinataire.Comment);
			}
			else
			{
				destinataire = new DestinataireModel(user.ID, selected, user.Utilisateur, team, null, string.Empty);
			}

			return destinataire;
		}
	}
}
