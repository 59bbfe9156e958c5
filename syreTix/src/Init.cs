/*
 * Loads a key=value settings file into a list of Param entries, one per file line, so that it can
 * be queried and written back. Construction registers the path in a static table shared by all
 * instances, so only one writable instance per path exists until Dispose. It then reads the file
 * if it exists and can start a FileSystemWatcher that reloads the list and raises IniFileChanged.
 * Getters look names up against upper-cased names: the throwing variants raise on a missing name
 * and the Try variants return false. Setters update or append an entry and then save the list to
 * the file.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
namespace syreTix
{
	public class Init : System.IDisposable
	{
		public delegate void IniFileChangedHandler();
		//Parameters
		protected string filePath;
		/// <summary>
		/// False until a read finds at least one key=value line. While it is false every getter
		/// throws or returns false, but the setters do not check it.
		/// </summary>
		protected bool paramsEnable;
		protected bool readOnly;
		protected bool withFileSystemWatcher;
		/// <summary>
		/// Maps each path opened as writable to itself, so a second writable Init on the same path
		/// is refused until the first one is disposed.
		/// </summary>
		protected static Hashtable filesInit = null;
		//File	
		protected System.IO.FileSystemWatcher fsw;
		protected bool fFileExists;
		/// <summary>
		/// Holds every line of the file in order, including blank and comment lines, so that
		/// SaveToFile can write the file back line by line.
		/// </summary>
		protected List<Param> fParamsList;
		//~ Events ---------------------------------------------------------------------
		public event IniFileChangedHandler IniFileChanged;

		//~ Public accessors and methods -----------------------------------------------
		public bool FileExists { get { return fFileExists; } }
		public List<Param> ParamsList { get { return fParamsList; } }
		
		#region  PUBLIC METHODS

		//~ Ctor -----------------------------------------------------------------------
		public Init(string aFilePath)
		{
			this.readOnly = false;
			this.filePath = aFilePath;
			Initialization();
		}
		/// <summary>
		/// The single-argument constructor leaves withFileSystemWatcher false, so only this
		/// overload can start the watcher, and it does so by default.
		/// </summary>
		public Init(string aFileName, bool IsReadOnly, bool withFsw = true)
		{
			this.withFileSystemWatcher = withFsw;
			this.readOnly = IsReadOnly;
			this.filePath = aFileName;
			Initialization();
		}

		//Refresh fichier ini
		public void ReInit()
		{
			// Nothing is reread if the file was absent at construction, because fFileExists is not
			// refreshed here.
			if (fFileExists) 
				SetParamArray();
		}
		//Paramètre existant ?
		public bool ParamExists(string aParam)
		{
			return (GetIndexParamByName(aParam) > -1);
		}

		//Donner la valeur d'un paramètre
		public void GetParamValue(string aParamName, out string aParam)
		{
			aParam = "";
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
					aParam = fParamsList[index].Value;
				else
					throw new Exception(string.Format("Parameter {0} doesn't exists in {1}", aParamName, filePath));
			}
			else
				throw new Exception(string.Format("No parameters defined in {0} !", filePath));
		}
		public bool TryGetParamValue(string aParamName, out string aParam)
		{
			aParam = "";
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
				{
					aParam = fParamsList[index].Value;
					return true;
				}
				else return false;
			}
			else return false;
		}

		//Donner la valeur sous forme de tableau d'un paramètre
		public void GetParamValue(string aParamName, out string[] aParamArray)
		{
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
					aParamArray = fParamsList[index].Values;
				else
				{
					aParamArray = null;
					throw new Exception(string.Format("Parameter {0} doesn't exists in {1}", aParamName, filePath));
				}
			}
			else
			{
				aParamArray = null;
				throw new Exception(string.Format("No parameters defined in {0} !", filePath));
			}
		}
		public bool TryGetParamValue(string aParamName, out string[] aParamArray)
		{
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
				{
					aParamArray = fParamsList[index].Values;
					return true;
				}
				else
				{
					aParamArray = null;
					return false;
				}
			}
			else
			{
				aParamArray = null;
				return false;
			}
		}

		//Donner la valeur d'un index d'un paramètre
		public void GetParamValue(string aParamName,int aIndexParam,out string aParam)
		{
			aParam = "";
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
				{
					// An index outside 0..Values.Length-1 leaves aParam as "" without throwing,
					// while a missing name still throws.
					if (aIndexParam >= 0 && aIndexParam < fParamsList[index].Values.Length)
						aParam = fParamsList[index].Values[aIndexParam];
				}
				else
					throw new Exception(string.Format("Parameter {0} doesn't exists in {1}", aParamName, filePath));
			}
			else
				throw new Exception(string.Format("No parameters defined in {0} !", filePath));
		}
		public bool TryGetParamValue(string aParamName, int aIndexParam, out string aParam)
		{
			aParam = "";
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
				{
					if (aIndexParam >= 0 && aIndexParam < fParamsList[index].Values.Length)
					{
						aParam = fParamsList[index].Values[aIndexParam];
						return true;
					}
					else
						return false;
				}
				else
					return false;
			}
			else
				return false;
		}

		//Donner les infos d'un paramètre
		public void GetParam(string aParamName, out Param aParam)
		{
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
					aParam = fParamsList[index];
				else
				{
					aParam = null;
					throw new Exception(string.Format("Parameter {0} doesn't exists in {1}", aParamName, filePath));
				}
			}
			else
			{
				aParam = null;
				throw new Exception(string.Format("No parameters defined in {0} !", filePath));
			}
		}
		public bool TryGetParam(string aParamName, out Param aParam)
		{
			if (paramsEnable)
			{
				int index = GetIndexParamByName(aParamName);
				if (index > -1)
				{
					aParam = fParamsList[index];
					return true;
				}
				else
				{
					aParam = null;
					return false;
				}
			}
			else
			{
				aParam = null;
				return false;
			}
		}

		//Affecter une valeur à un paramètre
		public void SetParamValue(string aParamName, string[] aParamArray)
		{
			int index = GetIndexParamByName(aParamName);
			if (index > -1)
			{
				// The array is joined with commas, so ["a","b"] is stored as Value "a,b" next to
				// the same Values array.
				fParamsList[index].Value = string.Join(",", aParamArray);
				fParamsList[index].Values = aParamArray;
			}
			else
			{
				Param param = new Param();
				param.Name = aParamName.ToUpper();
				param.Values = aParamArray;
				param.Value = string.Join(",", aParamArray);
				fParamsList.Add(param);
			}
			// SaveToFile returns write errors as text rather than throwing, so the text is turned
			// into an exception here. On a read-only instance SaveToFile throws directly.
			string saveError = SaveToFile();
			if (!String.IsNullOrEmpty(saveError))
				throw new Exception(string.Format("Parameters not saved to {0} ! {1}", filePath, saveError));
		}
		public string SetParamValueDict(Dictionary<string, string> aParamNameValue)
		{
			int index;
			Param param;
			string ret = string.Empty;
			foreach (KeyValuePair<string, string> item in aParamNameValue)
			{
				index = GetIndexParamByName(item.Key);
				if (index > -1)
				{
					fParamsList[index].Value = item.Value;
					fParamsList[index].Values = item.Value.Split(new Char[] { ',' });
				}
				else
				{
					param = new Param();
					param.Name = item.Key.ToUpper();
					param.Value = item.Value;
					param.Values = item.Value.Split(new Char[] { ',' });
					fParamsList.Add(param);
				}
			}
			// The existing file is first renamed to a timestamped backup. If the rename fails, its
			// message is returned and nothing is saved; otherwise the save result is returned,
			// which is empty on success.
			ret = MoveOldFile();
			if (String.IsNullOrEmpty(ret))
				ret = SaveToFile();
			return ret;
		}
		public void SetParamValue(string aParamName, string aParamValue)
		{
			int index = GetIndexParamByName(aParamName);
			if (index > -1)
			{
				fParamsList[index].Value = aParamValue;
				fParamsList[index].Values = aParamValue.Split(new Char[] { ',' });
			}
			else
			{
				Param param = new Param();
				param.Name = aParamName.ToUpper();
				param.Values = aParamValue.Split(new Char[] { ',' });
				param.Value = aParamValue;
				fParamsList.Add(param);
			}
			// Unlike the array overload, the error text returned by SaveToFile is discarded here;
			// a read-only instance still throws from SaveToFile.
			SaveToFile();
		}
		public void SetParam(string aParamName, Param aParam)
		{
			int index = GetIndexParamByName(aParamName);
			// The existing entry is replaced by the object passed in, whatever its own Name is. An
			// unknown name appends the object at the end.
			if (index > -1)
				fParamsList[index] = aParam;
			else
			{
				fParamsList.Add(aParam);
			} 
			SaveToFile();
		}

		#endregion
		#region PRIVATE METHODS

		//Initialization du fichier	
		private void Initialization()
		{
			if (filesInit == null)
				filesInit = new Hashtable();
			// A writable instance for a path that is already registered throws. Read-only
			// instances skip both the check and the registration.
			if (filesInit.Contains(filePath))
			{
				if (!this.readOnly)
					throw new Exception(string.Format("An instance of Init for {0} already exists ! Use Dispose to release this instance", filePath));
			}
			else
			{
				if (!this.readOnly)
					filesInit.Add(filePath, filePath);
			}
			fFileExists = File.Exists(filePath);
			// Reset before reading; SetParamArray sets it to true when it finds a key=value line.
			paramsEnable = false;
			//Fichier : création des paramètres
			fParamsList = new List<Param>();
			if (fFileExists)
			{
				SetParamArray();
			
				//Création du système de surveillance de fichier si nécessaire
				if (withFileSystemWatcher)
				{
					// Watches only this file name in its directory, and only last-write changes.
					fsw = new System.IO.FileSystemWatcher(Path.GetDirectoryName(Path.GetFullPath(filePath)), Path.GetFileName(filePath));
					fsw.Changed += new System.IO.FileSystemEventHandler(fsw_Changed);
					fsw.NotifyFilter = System.IO.NotifyFilters.LastWrite;
					fsw.EnableRaisingEvents = true;
				}
			}
		}

		//Fichier modifié
		private void fsw_Changed(object sender, System.IO.FileSystemEventArgs e)
		{
			// Events are switched off while handling, so the reload triggered here gets no further
			// notifications. The finally block switches them back on even if the reload throws,
			// and the exception is swallowed.
			fsw.EnableRaisingEvents = false;
			try
			{
				OnIniFileChanged();
			}
			catch (Exception)
			{
			}
			finally
			{
				fsw.EnableRaisingEvents = true;
			}
		}

		//Callback fichier initialisation modifié
		protected void OnIniFileChanged()
		{
			// The list is reloaded only when IniFileChanged has subscribers; without them a file
			// change leaves the list in memory as it was.
			if (IniFileChanged != null)
			{
				this.SetParamArray();
				IniFileChanged();
			}
		}

		//Lire le fichier d'init pour remplir le tableau des paramètres
		private void SetParamArray()
		{
			string lLine;
			Param param;
			int i, j;
			StreamReader fileReader = null;
			// A fresh list replaces the old one before reading, so a read failure leaves it
			// holding only the lines read so far.
			fParamsList = new List<Param>();
			try
			{
				// FileShare.ReadWrite lets the file be read while another process holds it open
				// for writing.
				fileReader = new StreamReader(new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), System.Text.Encoding.Default);
				while ((lLine = fileReader.ReadLine()) != null)
				{
					param = new Param();
					param.Line = lLine;
					// Everything from the first '#' on is kept as the comment and cut off before
					// parsing, so "a=1 # x" parses as "a=1".
					if (lLine.IndexOf('#') > -1)
					{
						param.Comment = lLine.Substring(lLine.IndexOf('#'));
						lLine = lLine.Substring(0, lLine.IndexOf('#'));
					}
					lLine = lLine.Trim();
					if (lLine != "")
					{
						param.LineParam = lLine.Trim();
						i = lLine.IndexOf('=');
						// Needs at least one character before '='. For " Port = 80, 81 " the name
						// is "PORT", Value is "80, 81" and Values is ["80","81"] once each part is
						// trimmed. A line starting with '=' counts as a non-parameter.
						if (i > 0)
						{
							param.IsParam = true;
							param.Values = new string[0];
							param.Name = lLine.Substring(0, i).Trim().ToUpper();
							param.Value = lLine.Substring(i + 1).Trim();
							// An empty value keeps Values as an empty array rather than [""].
							if (param.Value != "")
							{
								param.Values = param.Value.Split(new Char[] { ',' });
								for (j = 0; j < param.Values.Length; j++)
									param.Values[j] = param.Values[j].Trim();
							}
							paramsEnable = true;
						}
						else 
						{
							param.IsParam = false;
							// Non-parameter lines keep their trimmed text as Name, which is not
							// upper-cased.
							param.Name = lLine;
						}
					}
					// Blank and comment-only lines are added too, so the list mirrors the file
					// line for line.
					fParamsList.Add(param);
				}

			}
			catch (Exception ex)
			{
				// Any read error is rethrown as a general Exception that carries only the inner
				// message, after the finally block closes the reader.
				throw new Exception(string.Format("Parameters array from {0} not initialized ! {1}", filePath, ex.Message));
			}
			finally
			{
				if (fileReader != null)
					fileReader.Close();
			}
		}
		
		//Retourner l'index du paramètre avec le nom aParamName
		private int GetIndexParamByName(string aParamName)
		{
			int i = 0;
			bool lTrouve = false;
			// Stops at the first match, so a duplicate name resolves to its earliest line. The
			// loop leaves i one past the match: a match at position 2 exits with i = 3 and returns
			// 2, and no match resets i to 0 so the result is -1.
			while (i < fParamsList.Count && !lTrouve)
			{
				lTrouve = fParamsList[i].Name == aParamName.ToUpper();
				i++;
			}
			if (!lTrouve) i = 0;
			return i - 1;
		}
		//Renomme l'ancien fichier pour conserver un backup
		private string MoveOldFile()
		{
			string ret = String.Empty;
			if (fFileExists && !readOnly)
				try
				{
					// The backup is placed next to the original and named name_ plus the current
					// time as yyyyMMdd_HHmmss, with a .ini extension. After the rename no file
					// exists at filePath until SaveToFile recreates it.
					File.Move(filePath, string.Format(@"{0}\{1}_{2:yyyyMMdd_HHmmss}.ini", Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath), DateTime.Now));
				}
				catch (Exception ex)
				{
					ret = ex.Message;
				}
			return ret;
		}
		//Sauvegarde du tableau des paramètres dans le fichier d'initialisation
		private string SaveToFile()
		{
			string ret = String.Empty;
			StreamWriter fileWriter = null;
			// Write errors are returned as text for the caller to handle, but a read-only instance
			// throws instead.
			if (!readOnly)
			{
				try
				{
					// The file is truncated and rewritten from each entry's Line field.
					fileWriter = new StreamWriter(filePath, false, System.Text.Encoding.Default);
					foreach (Param param in fParamsList)
						fileWriter.WriteLine(param.Line);
				}
				catch(Exception ex)
				{
					ret = ex.Message;
				}
				finally
				{
					if (fileWriter != null)
						fileWriter.Close();
				}
			}
			else
				throw new Exception(string.Format("This instance of Init for {0} is read only !", filePath));
			return ret;
		}

		public void Dispose()
		{
			// Removes the path from the shared table so that a new writable instance can be
			// created, then stops and releases the watcher if one was started.
			filesInit.Remove(this.filePath);
			if (fsw != null)
			{
				fsw.EnableRaisingEvents = false;
				fsw.Dispose();
			}
		}
		
		#endregion
	}
}
