using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using syreTix;
using System.Xml.Serialization;
using System.Linq;

namespace DncnetPlugin {
	/// <summary>
	/// A file found in the anonymous folder whose name starts with a pot name followed by '-'; the
	/// prefix before the first '-' picks the DncPot it belongs to.
	/// </summary>
	public class AnoFile : BaseFile {
		Anonymes      anonymes;
		private string potName;
		DncPot        fDncPot;
		
		#region Accessor
		public string PotName {
			get { return potName; }
		}

		public DncPot DncPot {
			get { return fDncPot; }
			set { fDncPot = value; }
		}
		#endregion

		public AnoFile(string filePath, Anonymes aAnonymes)
			: base(filePath) {
			anonymes = aAnonymes;
			// Throws if the name has no '-'; Anonymes only builds these for names containing one.
			potName = fFileName.Substring(0, fFileName.IndexOf('-'));
			fDncPot = anonymes.Serveur.GetDncPotByName(potName);
		}

		/// <summary>
		/// Méthode utilisée pour éditer le fichier anonyme
		/// </summary>
		/// <param name="AnonymeFilePath"></param>
		/// <param name="AnonymeFile"></param>
		/// <param name="errMsg"></param>
		/// <returns></returns>
		public bool Edit(string AnonymeFilePath, string AnonymeFile, out string errMsg) {
			errMsg = string.Empty;
			try {
				string   editorPath;
				// The file is moved, not copied, so after this call it is no longer in the
				// anonymous folder even if the editor is missing.
				string tmpFile = fDncPot.Serveur.TempDir + "\\" + fFileNameWithoutExt + fDncPot.Serveur.ExtDnc;
				File.Move(AnonymeFilePath, tmpFile);
				if (Globals.PluginParams.EditorIsDncnetEdit) {
					if (File.Exists(Globals.PluginParams.EditExePath)) {
						// The editor gets the server input folder so the saved program can be
						// published from there.
						Utils.Shell(Globals.PluginParams.EditExePath, 
							"\"" + tmpFile + "\" -DncNetCall true -dncInputDir \"" + fDncPot.Serveur.InputDir + "\" -dncInputExt " + fDncPot.Serveur.ExtDnc);
						return true;
					} else {
						errMsg = Globals.Lang.GetMsg("msg_23", Globals.PluginParams.EditExePath);
						return false;
					}
				} else {
					editorPath = fDncPot.Serveur.BinDir + "\\Dncnet_Edit.exe";
					if (File.Exists(editorPath)) {
						Utils.Shell(editorPath, 
							"\"" + tmpFile + "\" " + fFileNameWithoutExt + " " + fDncPot.Serveur.ExtDnc + " " + fDncPot.Serveur.InputDir);
						return true;
					} else {
						errMsg = Globals.Lang.GetMsg("msg_23", editorPath);
						return false;
					}
				}
			} catch (Exception ex) {
				errMsg = ex.Message;
				return false;
			}
		}

		/// <summary>
		/// Cette méthode insère la ligne dans le fichier avec le nom Off-X (X étant
		/// l'identifiant de la dernière boutique par exemple) et le sauvegarde dans le
		/// serveur dnc NT.
		/// </summary>
		/// <param name="ident"></param>
		/// <returns></returns>
		public bool InsertIdentAndSave(string ident, out string errMsg) {
			errMsg = string.Empty;
			List<string> anonymeData;
			// Example: pot "M12" and ident "A3" give the name "M12-A3", with no extension added
			// here.
			string anoFileName = fDncPot.Name + "-" + ident;
			bool   result;
			string destFileName;
			int    insertLine;
			string identLine = fDncPot.StartComm + anoFileName + fDncPot.EndComm;
			string tmpFile    = fDncPot.Serveur.TempDir + "\\" + anoFileName;
			destFileName      = fDncPot.Serveur.InputDir + "\\" + anoFileName;
			try {
				// Files over 5,000,000 bytes are read and written line by line through streams
				// instead of whole-file calls.
				if(this.fileInfo.Length > 5000000L) {
					anonymeData = new List<string>();
					using(StreamReader sr = new StreamReader(fFilePath, Encoding.Default)) {
						while(!sr.EndOfStream) {
							anonymeData.Add(sr.ReadLine());
						}
						sr.Close();
					}
				} else {
					anonymeData = Utils.WriteSafeFileReadAllLines(fFilePath, Encoding.Default).ToList();
				}
				// Le fichier local commence à la première ligne : 0
				insertLine = fDncPot.Lnfrn == 0 ? 0 : fDncPot.Lnfrn - 1;
				// The inserted line is the new file name wrapped in the pot's comment delimiters.
				anonymeData.Insert(insertLine, identLine);
				if(this.fileInfo.Length > 5000000L) {
					using(StreamWriter writer = new StreamWriter(tmpFile, false, Encoding.Default)) {
						foreach(string line in anonymeData) {
							writer.WriteLine(line);
						}
						writer.Close();
					}
				} else {
					File.WriteAllLines(tmpFile, anonymeData.ToArray(), Encoding.Default);
				}
				// Déplacement du fichier du répertoire temporaire vers le serveur DC NT.
				// Suppression du fichier anonyme dans le répertoire courant (_ANO)
				if (fDncPot.Serveur.MoveFile(tmpFile, destFileName, out errMsg)) {
					result = fDncPot.Serveur.DeleteFile(fFilePath, out errMsg);
				} else {
					result = false;
				}
			} catch (Exception ex) {
				errMsg = ex.Message;
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Cette méthode renomme le fichier anonyme avec l'identifiant de la boutique.
		/// IMPORTANT : POUR QUE LE FICHIER SOIT PUBLIÉ, IL FAUT QUE SON NOM CONTIENNE
		/// L'IDENTIFIANT DE LA BOUTIQUE.
		/// </summary>
		/// <param name="ident"></param>
		/// <returns></returns>
		public bool RenameIdentAndSave(string ident, out string errMsg) {
			errMsg = string.Empty;
			// Unlike InsertIdentAndSave, this name keeps the server extension, for example
			// "M12-A3" plus ExtDnc.
			string anoFileName = fDncPot.Name + "-" + ident + fDncPot.Serveur.ExtDnc;
			string destFileName = fDncPot.Serveur.InputDir + "\\" + anoFileName;
			try {
				if (fDncPot.Serveur.MoveFile(fFilePath, destFileName, out errMsg)) {
					return true;
				} else {
					return false;
				}
			} catch (Exception ex) {
				errMsg = ex.Message;
				return false;
			}
		}
	}
}
