using System;
using System.Collections.Generic;
using System.IO;

namespace DncnetPlugin {
	/// <summary>
	/// Loads the anonymous files of one server when it is constructed; the list is not refreshed
	/// afterwards.
	/// </summary>
	public class Anonymes {
		private string             anonymesPath;
		private Serveur            fServeur;
		private Dictionary<string, AnoFile> fListAnoFiles;
		private string             fDataDir;

		public Serveur Serveur {
			get { return fServeur; }
		}

		public Dictionary<string, AnoFile> ListDblFiles {
			get { return fListAnoFiles; }
		}
		public string DataDir {
			get { return fDataDir; }
		}

		/// <summary>
		/// Constructeur pour les fichiers anonymes (terminaux portables)
		/// </summary>
		public Anonymes(Serveur serveur) {
			fServeur = serveur;
			// Fichiers anonymes = Répertoire _ANO
			anonymesPath = serveur.AnonymDir;
			fDataDir = serveur.DataDir;
			this.GetAnonymes();
		}

		/// <summary>
		/// Obtenir les fichiers anonymes
		/// </summary>
		private void GetAnonymes() {
			fListAnoFiles = new Dictionary<string, AnoFile>();
			AnoFile dblEntry;
			// Only files carrying the server extension are considered.
			foreach (string dblFilePath in Directory.GetFiles(anonymesPath, string.Format("*{0}", fServeur.ExtDnc))) {
				// Les fichiers anonymes contiennent un "-" dans le nom
				if (Path.GetFileName(dblFilePath).IndexOf('-') > -1) {
					dblEntry = new AnoFile(dblFilePath, this);
					// Il faut qu'il existe un emplacement (terminal) ou un pot 
					// commun portant le même nom 
					if (fServeur.MachineExists(dblEntry.PotName) || fServeur.PotCommunExists(dblEntry.PotName)) {
						// Add throws on a duplicate key, but the keys are file names from one
						// folder.
						fListAnoFiles.Add(dblEntry.FileName, dblEntry);
					}
				}
			}
		}
	}
}
