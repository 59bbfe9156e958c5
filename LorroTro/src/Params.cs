/*
 * Gathers the plugin's settings from three ini files and exposes them as read-only properties. The
 * constructor fixes the plugin name from the executing assembly, then reads the per-user ini and
 * then the plugin ini under the general config folder. Both steps depend on that name.
 * InitServerParams must be called later, once the server's bin folder is known, to open
 * bdenet.ini. Failures do not throw out of these steps. Each one appends a line to ErrorMsg and
 * sets ErrorCode, so callers check both after construction.
 */
using System;
using System.IO;
using System.Reflection;
using brideRia;
using syreTix;

namespace LorroTro
{
	/// <summary>
	/// Description of Params for DradeNor.
	/// </summary>
	internal class Params
	{
		/// <summary>
		/// userDataPath holds the per-user ini, and generalConfigPath holds the plugin ini, the
		/// language file and the db params file.
		/// </summary>
		private string userDataPath, generalConfigPath;
		/// <summary>
		/// userInit is kept after construction so that GetUserParam and SetUserParam can read and
		/// write the per-user file later.
		/// </summary>
		private Init userInit, pluginInit ,bdenetInit;
		
		#region properties
	
		private bool fDebug;
		internal bool Debug {
			get { return fDebug; }
		}
		
		private string fStartupPath;
		internal string StartupPath {
			get { return fStartupPath; }
		}

		private string fPluginName;
		internal string PluginName {
			get { return fPluginName; }
		}

		private string fErrorMsg;
		internal string ErrorMsg {
			get { return fErrorMsg; }
		}
		
		/// <summary>
		/// Fatal is set when the plugin ini or bdenet.ini cannot be opened, and Minor when a single
		/// value fails to read. Once Fatal is set, no later step in this class sets Minor.
		/// </summary>
		private ErrCode fErrorCode;
		internal ErrCode ErrorCode {
			get { return fErrorCode; }
		}

		private string fBinDir;
		internal string BinDir {
			get { return fBinDir; }
			set { fBinDir = value; }
		}

		private string fDataDir;
		internal string DataDir {
			get { return fDataDir; }
			set { fDataDir = value; }
		}
		
		internal string UserDataPath {
			get { return userDataPath; }
			set { userDataPath = value; }
		}
		
		private string fLangFilePath;
		internal string LangFilePath {
			get { return fLangFilePath; }
		}

		private string fLanguage;
		internal string Language {
			get { return fLanguage; }
		}

		private string fDbParamsFile;
		internal string DbParamsFile {
			get { return fDbParamsFile; }
		}
		
		private string fDocumentsPath;
		internal string DocumentsPath {
			get { return fDocumentsPath; }
		}
		
		private Enumerations.PluginDisplayMode fPluginDisplayMode;
		internal Enumerations.PluginDisplayMode PluginDisplayMode {
			get { return fPluginDisplayMode; }
		}
		
		private TimeSpan fWorkOrderBeginTime;
		internal TimeSpan WorkOrderBeginTime {
			get { return fWorkOrderBeginTime; }
		}
		
		private TimeSpan fWorkOrderEndTime;
		internal TimeSpan WorkOrderEndTime {
			get { return fWorkOrderEndTime; }
		}
		
		private bool fStoreModeTypeComplex;
		internal bool StoreModeTypeComplex {
			get { return fStoreModeTypeComplex; }
		}
		
		private bool fBreakdownForDisconnectedMachines;
		internal bool BreakForMachinesDisconnected {
			get{ return fBreakdownForDisconnectedMachines; }
		}
		
		private string fBreakdownForDisconnectedMachinesExeName;
		internal string BreakForDisconnectedMachinesExeName {
			get { return fBreakdownForDisconnectedMachinesExeName; }
		}
		
		/// <summary>
		/// Filled from the comma-separated MACHINESDISCONNECTED key. It stays empty when that key
		/// is absent or the plugin ini is fatal.
		/// </summary>
		private System.Collections.Generic.List<int> fMachinesDisconnected;
		internal System.Collections.Generic.List<int> MachinesDisconnected {
			get { return fMachinesDisconnected; }
		}

		#endregion properties

		#region Init

		internal Params(string aUserDataPath, string aGeneralConfigPath)
		{
			userDataPath = aUserDataPath;
			generalConfigPath = aGeneralConfigPath;
			InitParams();
		}

		private void InitParams()
		{
			// For an assembly at .../LorroTro.dll this gives the folder .../ and the name
			// LorroTro. GetUserParams and GetPluginParams build their file names from that name,
			// so these lines must run first.
			this.fStartupPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
			this.fPluginName = Path.GetFileNameWithoutExtension(Assembly.GetExecutingAssembly().Location);
			this.fErrorMsg = "";
			this.fErrorCode = ErrCode.None;
			GetUserParams();
			GetPluginParams();
		}

		/// <summary>
		/// Call this only after construction. fBinDir must be assigned before GetBdenetParams runs,
		/// because it locates bdenet.ini.
		/// </summary>
		internal void InitServerParams(MainServeur serveur)
		{
			fBinDir = serveur.BinDir;
			fDataDir = serveur.DataDir;
			GetBdenetParams();			
		}
		
		#endregion Init

		#region params utilisateur
		

		private void GetUserParams()
		{
			// The per-user file is named after the plugin assembly, e.g. LorroTro.ini under
			// the user data path.
			userInit = new Init(userDataPath + "\\" + fPluginName + ".ini");
			// When the user ini does not exist yet, this default "F" is written to it. That
			// creates the file with a LANGUAGE entry for the next run.
			fLanguage = "F";
			if (userInit.FileExists)
			{
				try	{
					userInit.GetParamValue("LANGUAGE", out fLanguage);
					// Trimming and upper-casing make " f" and "F" equivalent language codes.
					fLanguage = fLanguage.Trim().ToUpper();
				} catch (Exception ex) {
					fErrorMsg += ex.Message + "\r\n";
					fErrorCode = ErrCode.Minor;
				}
			}
			else
				userInit.SetParamValue("LANGUAGE", fLanguage);
		}
		
		public string GetUserParam(string name){
			string result;
			// Keys are trimmed and upper-cased, so "language " and "LANGUAGE" address the same
			// entry.
			userInit.GetParamValue(name.Trim().ToUpper(), out result);
			return result;
		}
		
		public void SetUserParam(string name, string value) {
			userInit.SetParamValue(name.Trim().ToUpper(), value);
		}
		#endregion params utilisateur

		#region Parametre de Config
		
		private void GetPluginParams()
		{
			// These two paths are only built here; their existence is not checked.
			this.fLangFilePath = generalConfigPath + "\\" + this.fPluginName + "Lang.txt";
			this.fDbParamsFile = generalConfigPath + "\\icamnetclient.dbparams";
			string param;
			try
			{
				pluginInit = new Init(generalConfigPath + "\\" + fPluginName + ".ini");
				// A missing plugin ini is Fatal, and the block guarded by the Fatal check below
				// then reads nothing.
				if (!pluginInit.FileExists)	{
					fErrorMsg += "File " + generalConfigPath + "\\" + fPluginName + ".ini doesn't exists !\r\n";
					fErrorCode = ErrCode.Fatal;
				}
			}
			catch (Exception ex)
			{
				fErrorMsg += ex.Message + "\r\n";
				fErrorCode = ErrCode.Fatal;
			}
			// Defaults are assigned before the Fatal check, so these properties have values even
			// when the plugin ini is missing. DocumentsPath gets no default and stays null in that
			// case.
			this.fDebug = false;
			this.fStoreModeTypeComplex = false;
			this.fBreakdownForDisconnectedMachines = false;
			fBreakdownForDisconnectedMachinesExeName = "T6.exe";
			fMachinesDisconnected = new System.Collections.Generic.List<int>();
			if (this.fErrorCode != ErrCode.Fatal) {
				try	{
					pluginInit.GetParamValue("DEBUG", out param);
					// Only "true" in any letter case enables debug; any other value leaves it
					// false.
					fDebug = param.ToUpper() == "TRUE";
				} catch (Exception ex) {
					fErrorMsg += ex.Message + "\r\n";
					fErrorCode = ErrCode.Minor;
				}
				try	{
					pluginInit.GetParamValue("DOCUMENTSPATH", out fDocumentsPath);
					fDocumentsPath = fDocumentsPath.Trim();
				} catch (Exception ex) {
					fErrorMsg += ex.Message + "\r\n";
					fErrorCode = ErrCode.Minor;
				}
				try	{
					pluginInit.GetParamValue("WORKORDERBEGINTIME", out param);
					// An unparsable or empty value falls back to 08:00. For example, "7:30" parses
					// to 07:30:00. The end time below falls back to 17:00 in the same way.
					if (!TimeSpan.TryParse(param, out fWorkOrderBeginTime))
						fWorkOrderBeginTime = new TimeSpan(8, 0, 0);
				} catch (Exception ex) {
					fErrorMsg += ex.Message + "\r\n";
					fErrorCode = ErrCode.Minor;
				}
				try	{
					pluginInit.GetParamValue("WORKORDERENDTIME", out param);
					if (! TimeSpan.TryParse(param, out fWorkOrderEndTime))
						fWorkOrderEndTime = new TimeSpan(17, 0, 0);
				} catch (Exception ex) {
					fErrorMsg += ex.Message + "\r\n";
					fErrorCode = ErrCode.Minor;
				}
				// Optional keys are read with TryGetParamValue, so an absent key keeps its default
				// without logging an error. The display mode is matched by enum name with case
				// ignored. When the key is absent, the field keeps the enum's default value.
				if (pluginInit.TryGetParamValue("PLUGINDISPLAYMODE", out param)) {
					try {
						Enumerations.PluginDisplayMode pdMode = (Enumerations.PluginDisplayMode)Enum.Parse(typeof(Enumerations.PluginDisplayMode), param, true);
						fPluginDisplayMode = pdMode;
					}
					catch (Exception ex) {
						fErrorMsg += ex.Message + "\r\n";
						fErrorCode = ErrCode.Minor;
					}
				}
				
				if (pluginInit.TryGetParamValue("STOREMODETYPECOMPLEX", out param))
					fStoreModeTypeComplex = param.ToUpper()=="TRUE";
				
				if (pluginInit.TryGetParamValue("BREAKDOWNFORDISCONNECTEDMACHINES", out param))
					fBreakdownForDisconnectedMachines = param.ToUpper()=="TRUE";
				
				if (pluginInit.TryGetParamValue("BREAKDOWNFORDISCONNECTEDMACHINESEXENAME", out param))
					fBreakdownForDisconnectedMachinesExeName = param;
				if (pluginInit.TryGetParamValue("MACHINESDISCONNECTED", out param))
					fMachinesDisconnected.AddRange(ParseList(param, ',')); // Assume ',' as separator.
			}
		}
		
		/// <summary>
		/// Each piece that int.TryParse rejects is added as 0. For example, "3,x,7" yields [3,0,7],
		/// and an empty string yields [0].
		/// </summary>
		private System.Collections.Generic.List<int> ParseList(string list, char separator) {
			string[] lList = list.Split(separator);
			int result = 0;
			System.Collections.Generic.List<int> returnValue = new System.Collections.Generic.List<int>(lList.Length);
			foreach(string n in lList) {
				int.TryParse(n, out result);
				returnValue.Add(result);
			}
			return returnValue;
		}
		
		#endregion Params de Config
		
		#region bdenet.ini
		
		private void GetBdenetParams()
		{
			try
			{
				// The two true arguments are options of Init. A failure to open this file is
				// Fatal, like a missing plugin ini.
				bdenetInit = new Init(fBinDir + "\\bdenet.ini", true, true);
			}
			catch (Exception ex)
			{
				fErrorMsg += ex.Message + "\r\n";
				fErrorCode = ErrCode.Fatal;
			}
		}
		#endregion bdenet.ini

	}
}
