/*
 * Appends text lines to log files, first cutting a file that has grown past a maximum size down to
 * its last minimum-size block of bytes. Writes go to a given path or to the default path,
 * optionally prefixed with the current time, and each write catches its own errors and reports
 * them as false. A separate list in memory collects startup errors until GetStartErrors drains it,
 * and ShowError pairs a message box with a log entry.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections.Generic;
namespace syreTix
{
	public class LogSystem
	{
		#region VARIABLES
		private string fDefaultFilePath;
		public string DefaultFilePath { get { return fDefaultFilePath; } set { fDefaultFilePath = value; } }
		private long fMaxFileSizeKo;
		/// <summary>
		/// The setters clamp non-positive sizes to 0, which turns trimming off; the three-argument
		/// constructor stores its sizes unchecked.
		/// </summary>
		public long MaxFileSizeKo { get { return fMaxFileSizeKo; } set { if (value > 0) fMaxFileSizeKo = value; else fMaxFileSizeKo = 0; } }
		private long fMinFileSizeKo;
		public long MinFileSizeKo { get { return fMinFileSizeKo; } set { if (value > 0) fMinFileSizeKo = value; else fMinFileSizeKo = 0; } }
		/// <summary>
		/// A per-instance lock, so it only orders writes made through this same LogSystem.
		/// </summary>
		private object lockFile = new object();
		private List<string> startErrors = new List<string>();
		#endregion
		#region CTOR
		public LogSystem()
		{
			fDefaultFilePath = "C:\\tmp\\LogSystem.log";
			fMinFileSizeKo = 512;
			fMaxFileSizeKo = 5120;
		}
		public LogSystem(string defaultFilePath)
		{
			fDefaultFilePath = defaultFilePath;
			fMinFileSizeKo = 512;
			fMaxFileSizeKo = 5120;
		}

		public LogSystem(string defaultFilePath, long minFileSizeKo, long maxFileSizeKo)
		{
			fDefaultFilePath = defaultFilePath;
			fMinFileSizeKo = minFileSizeKo;
			fMaxFileSizeKo = maxFileSizeKo;
		}
		#endregion
		#region METHODS

		/// <summary>
		/// Trimming runs only when both sizes are positive and the minimum is below the maximum.
		/// </summary>
		private void ReduceFile(string aFileName)
		{
			//Si les tailles min et max sont nomnales
			if (fMaxFileSizeKo > 0 && fMinFileSizeKo > 0 && fMinFileSizeKo < fMaxFileSizeKo)
			{
				lock (lockFile)
				{
					//Si le fichier existe
					if (File.Exists(aFileName))
					{
						string content;
						FileInfo fi = new FileInfo(aFileName);
						//Et que la taille positionnée en  max est atteinte
						if (fi.Length > (fMaxFileSizeKo * 1024))
						{
							// With the defaults 5120 and 512, a file over 5,242,880 bytes is
							// rewritten to hold only its last 524,288 bytes.
							FileStream fs = new FileStream(aFileName, FileMode.Open, FileAccess.Read);
							//Seek sur la nouvelle taille calculée en fonction de la taille min
							fs.Seek(fi.Length - (fMinFileSizeKo * 1024), SeekOrigin.Begin);
							StreamReader sReader = new StreamReader(fs);
							//Contenu à préserver...
							content = sReader.ReadToEnd();
							sReader.Close();
							fs.Close();
							StreamWriter sWriter = new StreamWriter(aFileName, false, System.Text.Encoding.Default);
							sWriter.Write(content);
							sWriter.Close();
						}
					}
				}
			}
		}

		public bool WriteLog(string aFileName, string aString, bool WithDate)
		{
			try
			{
				// Trimming happens before the new line is appended, so after this write the file
				// can be one line over the maximum.
				ReduceFile(aFileName);
				string lString;
				if (WithDate)
				{
					DateTime lDateTime = DateTime.Now;
					// This overload separates the time and the text with two spaces; the
					// default-path overload uses a tab.
					lString = lDateTime.ToString() + "  " + aString;
				}
				else
					lString = aString;
				lock (lockFile)
				{
					StreamWriter lStreamWriter = new StreamWriter(aFileName, true, System.Text.Encoding.Default);
					lStreamWriter.WriteLine(lString);
					lStreamWriter.Close();
					return true;
				}
			}
			catch { return false; }
		}

		public bool WriteLog(string aString, bool WithDate)
		{
			try
			{
				ReduceFile(fDefaultFilePath);
				string lString;
				string dirName = Path.GetDirectoryName(fDefaultFilePath);
				// Only the default path gets its directory created; the file-name overload returns
				// false if the folder is missing.
				if (!Directory.Exists(dirName))
					Directory.CreateDirectory(dirName);
				if (WithDate)
				{
					DateTime lDateTime = DateTime.Now;
					lString = lDateTime.ToString() + "\t" + aString;
				}
				else
					lString = aString;
				lock (lockFile)
				{
					StreamWriter lStreamWriter = new StreamWriter(fDefaultFilePath, true, System.Text.Encoding.Default);
					lStreamWriter.WriteLine(lString);
					lStreamWriter.Close();
					return true;
				}
			}
			catch { return false; }
		}

		public bool WriteLog(string aString, string aIP, int aPort)
		{
			try
			{
				// Any exception from the UDP send is reported as false.
				return SClientUDP.SendString(aString, aIP, aPort);
			}
			catch { return false; }
		}

		public void WriteStartErrors(string aString)
		{
			startErrors.Add(aString);
			this.WriteLog(aString, true);
		}

		public void ResetStartError(string aString)
		{
			string strToRemove = string.Empty;
			foreach (string s in startErrors)
			{
				// Only the first stored message that contains aString is removed.
				if (s.IndexOf(aString) >= 0)
				{
					strToRemove = s;
					break;
				}
			}
			if (!string.IsNullOrEmpty(strToRemove))
				startErrors.Remove(strToRemove);
		}
		public string GetStartErrors()
		{
			string s = "";
			foreach (string i in startErrors)
			{
				// Each message is followed by CRLF, and the list is then emptied, so a second call
				// returns "" until new errors arrive.
				s += i + "\r\n";
			}
			startErrors.Clear();
			return s;
		}

		public void ShowError(Exception ex, string senderName)
		{
			// Shows only ex.Message but logs the full exception text, stack trace included,
			// through the default-path WriteLog.
			MessageBox.Show("Error in " + senderName + " : " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
			WriteLog(ex.ToString(), true);
		}

		public void ShowError(string message, string senderName)
		{
			MessageBox.Show("Error in " + senderName + " : " + message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning);
			WriteLog(message, true);
		}
		#endregion
	}
}
