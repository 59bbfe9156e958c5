/*
 * Represents one identification file in a pot, together with its note, the documents in the DOC
 * folder, the images beside it and in the IMG folder, and its historic access log. The
 * constructors call Init, which builds every path from the pot and server settings and then calls
 * Refresh to rebuild documents and images, read the log and fill the InfoObjects row. Lock state
 * lives on disk as marker files (pot lock, temp copy, double file), which the Set methods,
 * IsFileEditable, Lock and UnLock read or write. Edit copies the file to the temp path and
 * launches an external editor on that copy, while Delete removes or trashes every attached file
 * before trashing the file itself.
 */
using System.Collections.Generic;
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Linq;
using System.Data.SqlClient;
using System.Runtime.InteropServices;
using System.Collections.Concurrent;
using System.Threading;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;
using System.Drawing;
using System.Xml.Linq;
using System.Collections;
using Ionic.Zip;

namespace DncnetPlugin
{
	public class PotFile : BaseFile
	{
		/// <summary>
		/// Owning pot; its names, folders, driver and Serveur directories and extensions build
		/// every path below.
		/// </summary>
		private readonly DncPot fDncPot;
		/// <summary>
		/// Name without extension and without the leading "&lt;pot name&gt;-" prefix, set in Init.
		/// </summary>
		private string fAbsoluteFileName;
		/// <summary>
		/// Keyed by image file name; created once in Init and updated in place by GetImgFiles, so
		/// ImgFile objects survive between refreshes until pruned.
		/// </summary>
		private Dictionary<string, ImgFile> fImgFiles;
		private Dictionary<string, DocFile> fDocFiles;
		/// <summary>
		/// Row of 20 values rebuilt by RefreshInfo; see that method for the index layout.
		/// </summary>
		private object[] fInfoObjects;
		private long fSize;
		/// <summary>
		/// Path in the server DoubleDir whose existence marks the file as double.
		/// </summary>
		private string fDoubleFilePath;
		private string fNoteFilePath;
		private bool fDisplayable;
		private bool fLocked;
		private bool fDouble;
		private bool fUsed;
		/// <summary>
		/// Lock marker next to the file in the pot; its existence is what Locked reports.
		/// </summary>
		private string fPotVerrouFilePath;
		/// <summary>
		/// Temporary copy that the editor works on; its existence also marks the file as in use,
		/// and IsFileEditable treats it like the double marker.
		/// </summary>
		private string fTempVerrouFilePath;
		/// <summary>
		/// Not null after Refresh: it is either read from disk or the shared empty instance, so the
		/// history properties can be read without a check.
		/// </summary>
		private HistoricLogFile fHistoricLogFile;

		public DncPot DncPot
		{
			get
			{
				return fDncPot;
			}
		}

		public string AbsoluteFileName
		{
			get
			{
				return fAbsoluteFileName;
			}
		}

		public Dictionary<string, ImgFile> ImgFiles => fImgFiles;

		public Dictionary<string, DocFile> DocFiles => fDocFiles;

		public object[] InfoObjects
		{
			get
			{
				return fInfoObjects;
			}
		}

		public long Size
		{
			get
			{
				return fSize;
			}
		}

		public string NoteFilePath
		{
			get
			{
				return fNoteFilePath;
			}
		}

		public bool Displayable
		{
			get
			{
				return fDisplayable;
			}
		}

		public bool Locked
		{
			get
			{
				return fLocked;
			}
		}

		public bool Double
		{
			get
			{
				return fDouble;
			}
		}

		public bool Used
		{
			get
			{
				return fUsed;
			}
		}

		public string PotVerrouFilePath
		{
			get
			{
				return fPotVerrouFilePath;
			}
		}

		public string TempVerrouFilePath
		{
			get
			{
				return fTempVerrouFilePath;
			}
		}

		/// <summary>
		/// Checks the disk on every call, unlike Locked and Double, which hold the state from the
		/// last RefreshInfo.
		/// </summary>
		public bool HasNote
		{
			get
			{
				return File.Exists(fNoteFilePath);
			}
		}

		public bool HasDoc
		{
			get
			{
				return fDocFiles != null && fDocFiles.Count > 0;
			}
		}

		public bool HasImg
		{
			get
			{
				return fImgFiles != null && fImgFiles.Count > 0;
			}
		}

		/// <summary>
		/// The history values come from the log read by the last Refresh and stay unchanged until
		/// the next one.
		/// </summary>
		public DateTime? LastImportDate
		{
			get
			{
				return fHistoricLogFile.LastImportDate;
			}
		}

		public int? UploadCounter
		{
			get
			{
				return fHistoricLogFile.UploadCounter;
			}
		}

		public DateTime? LastUploadDate
		{
			get
			{
				return fHistoricLogFile.LastUploadDate;
			}
		}

		public int? DownloadCounter
		{
			get
			{
				return fHistoricLogFile.DownloadCounter;
			}
		}

		public DateTime? LastDownloadDate
		{
			get
			{
				return fHistoricLogFile.LastDownloadDate;
			}
		}

		public string UserLastImport
		{
			get
			{
				return fHistoricLogFile.UserLastImport;
			}
		}

		/// <summary>
		/// fSubFolder is set by the base constructor; null or empty means the file sits at the pot
		/// root.
		/// </summary>
		public bool IsInSubPool => !string.IsNullOrEmpty(fSubFolder);

		public PotFile(DncPot aDncPot, string filePath)
			: base(filePath, aDncPot.Driver)
		{
			fDncPot = aDncPot;
			Init();
		}

		public PotFile(DncPot aDncPot, string subFolder, string filePath)
			: base(filePath, subFolder, aDncPot.Driver)
		{
			fDncPot = aDncPot;
			Init();
		}

		/// <summary>
		/// Paths are built before Refresh because Refresh and its helpers read them. The prefix
		/// uses RootName for archive pots and Name otherwise; e.g. pot "ABC" and file "ABC-123.dnc"
		/// give AbsoluteFileName "123".
		/// </summary>
		public void Init()
		{
			// Created only when null, so a repeated Init keeps the existing ImgFile objects and
			// GetImgFiles reconciles them.
			if (fImgFiles == null)
			{
				fImgFiles = new Dictionary<string, ImgFile>();
			}
			string potName = fDncPot.IsArchiveDir ? fDncPot.RootName : fDncPot.Name;
			string fileName;
			if (IsInSubPool)
			{
				fileName = Path.GetFileName(fFileName);
			}
			else
			{
				fileName = fFileName;
			}
			if (fileName.StartsWith(potName + "-"))
			{
				// Removes the prefix from the extensionless name by length, which relies on that
				// name starting with the same prefix as the name tested above.
				fAbsoluteFileName = fFileNameWithoutExt.Remove(0, (potName + "-").Length);
			}
			else
			{
				fAbsoluteFileName = fFileNameWithoutExt;
			}
			string subFolderPrefix;
			// In a sub pool every derived path gains "<subfolder>\", so the note, lock, double and
			// temp files sit in a matching subfolder.
			if (IsInSubPool)
			{
				subFolderPrefix = this.fSubFolder + "\\";
			}
			else
			{
				subFolderPrefix = "";
			}
			fNoteFilePath = fDncPot.GetNoteFilePath(subFolderPrefix + fFileNameWithoutExt);
			fPotVerrouFilePath = fDncPot.DncPath + "\\" + subFolderPrefix + fFileNameWithoutExt + fDncPot.Serveur.ExtEdt;
			// With the NFS driver the double and temp paths insert "<pot>-" before the
			// extensionless name, so name "123" in pot "ABC" becomes "ABC-123" plus the extension;
			// other drivers use the name unchanged.
			string nfsPrefix = fDncPot.Driver.Equals("NFS") ? (potName + "-") : string.Empty;
			fDoubleFilePath = fDncPot.Serveur.DoubleDir + "\\" + subFolderPrefix + nfsPrefix + fFileNameWithoutExt + fDncPot.Serveur.ExtDnc;
			fTempVerrouFilePath = fDncPot.Serveur.TempDir + "\\" + subFolderPrefix + nfsPrefix + fFileNameWithoutExt + fDncPot.Serveur.ExtEdt;
			// Runs last because it reads the note, lock, double and temp paths set above.
			Refresh();
		}

		/// <summary>
		/// The Set calls run first so that the flags copied into the row reflect the disk now.
		/// Layout: 0 name, 1 name without extension, 2 size, 3 creation time, 4 last write time, 5
		/// locked, 6 double, 7 to 9 note, image and doc presence, 10 to 15 history values, 16
		/// subfolder, 17 pot name, 18 driver; slot 19 stays null.
		/// </summary>
		public void RefreshInfo()
		{
			SetLocked();
			SetDouble();
			SetUsed();
			fInfoObjects = new object[20];
			fInfoObjects[0] = fFileName;
			fInfoObjects[1] = fFileNameWithoutExt;
			fInfoObjects[2] = fileInfo.Length;
			fSize = fileInfo.Length;
			fInfoObjects[3] = fileInfo.CreationTime;
			fInfoObjects[4] = fileInfo.LastWriteTime;
			fInfoObjects[5] = fLocked;
			fInfoObjects[6] = fDouble;
			fInfoObjects[7] = HasNote;
			fInfoObjects[8] = HasImg;
			fInfoObjects[9] = HasDoc;
			// These read fHistoricLogFile, so RefreshHistoricAccessLog must have run before this
			// method.
			fInfoObjects[10] = LastImportDate;
			fInfoObjects[11] = UserLastImport;
			fInfoObjects[12] = UploadCounter;
			fInfoObjects[13] = LastUploadDate;
			fInfoObjects[14] = DownloadCounter;
			fInfoObjects[15] = LastDownloadDate;
			fInfoObjects[16] = fSubFolder;
			fInfoObjects[17] = fDncPot.Name;
			fInfoObjects[18] = fDncPot.Driver;
		}

		/// <summary>
		/// Launches the editor in the same way as Edit but skips the lock, double and
		/// exclusive-access checks and does not wrap messages in msg_10. Any failure, including
		/// File.Copy throwing because a temp copy already exists, comes back as the exception
		/// message.
		/// </summary>
		public bool EditWithoutLock(bool readOnly, out string errMsg)
		{
			errMsg = string.Empty;
			try
			{
				if (Globals.PluginParams.EditorIsDncnetEdit)
				{
					if (File.Exists(Globals.PluginParams.EditExePath))
					{
						CopyToTemp();
						// Optional helper files; when one is missing an empty quoted argument is
						// passed instead.
						string synchroPath = fDncPot.DncPath + "\\SynchroParam.txt";
						if (!File.Exists(synchroPath))
						{
							synchroPath = "";
						}
						string splitIniPath = fDncPot.DncPath + "\\EdtSplit.ini";
						if (!File.Exists(splitIniPath))
						{
							splitIniPath = "";
						}
						string readOnlyOption = readOnly ? " -ROmode true " : string.Empty;
						// A Shell result below 1 counts as failure, and the temp copy is deleted
						// so the file is not left marked as in use.
						if (syreTix.Utils.Shell(Globals.PluginParams.EditExePath, "\"" + fTempVerrouFilePath + "\" -renumtemplate " + fDncPot.Name + " -synchro \"" + synchroPath + "\" -splitini \"" + splitIniPath + "\"" + readOnlyOption + " -DncNetCall true -dncInputDir \"" + fDncPot.Serveur.InputDir + "\" -dncInputExt ") < 1)
						{
							File.Delete(fTempVerrouFilePath);
							return false;
						}
						// When the pot's fourth parameter equals "4", the source file is sent to
						// the server trash after a successful launch; errMsg then carries
						// TrashFile's message while the method still returns true.
						if (fDncPot.DncParams[3].Equals("4"))
						{
							fDncPot.Serveur.TrashFile(fFilePath, DateTime.Now, out errMsg);
						}
						return true;
					}
					errMsg = Globals.Lang.GetMsg("msg_24", Globals.PluginParams.EditExePath);
					return false;
				}
				// Without the configured editor, Dncnet_Edit.exe from the server bin directory is
				// used, and only a result of -1 counts as failure.
				string editorPath = fDncPot.Serveur.BinDir + "\\Dncnet_Edit.exe";
				if (File.Exists(editorPath))
				{
					CopyToTemp();
					// The editor receives the identification name, prefixed with the pot name
					// under the NFS driver, plus the lock extension and the server input
					// directory.
					string identName = this.DncPot.Driver.Equals("NFS") ? (this.DncPot.Name + "-" + fFileNameWithoutExt) : fFileNameWithoutExt;
					int processResult = syreTix.Utils.Shell(editorPath, "\"" + fTempVerrouFilePath + "\" \"" + identName + "\" " + fDncPot.Serveur.ExtEdt + " " + fDncPot.Serveur.InputDir);
					if (processResult != -1 && fDncPot.DncParams[3].Equals("4"))
					{
						fDncPot.Serveur.TrashFile(fFilePath, DateTime.Now, out errMsg);
					}
					return processResult != -1;
				}
				errMsg = Globals.Lang.GetMsg("msg_23", editorPath);
				return false;
			}
			catch (Exception ex)
			{
				errMsg = ex.Message;
				return false;
			}
		}

		/// <summary>
		/// Checks the lock, double and exclusive-access state before launching; every failure
		/// message except the editability ones is wrapped in msg_10. Otherwise it follows the same
		/// two editor paths as EditWithoutLock.
		/// </summary>
		public bool Edit(bool readOnly, out string errMsg)
		{
			errMsg = string.Empty;
			try
			{
				CauseNotEditable causeNotEditable = IsFileEditable();
				if (causeNotEditable != CauseNotEditable.NONE)
				{
					errMsg = GetErrorMsgForCauseNotEditable(causeNotEditable);
					return false;
				}
				if (Globals.PluginParams.EditorIsDncnetEdit)
				{
					if (File.Exists(Globals.PluginParams.EditExePath))
					{
						// Copying can fail when another session created the temp copy after the
						// check above; re-checking turns that case into the matching lock or
						// double message, and a failure with no visible cause is rethrown to the
						// outer catch.
						try
						{
							CopyToTemp();
						}
						catch
						{
							causeNotEditable = IsFileEditable();
							if (causeNotEditable == CauseNotEditable.NONE)
							{
								throw;
							}
							errMsg = GetErrorMsgForCauseNotEditable(causeNotEditable);
							return false;
						}
						string synchroPath = fDncPot.DncPath + "\\SynchroParam.txt";
						if (!File.Exists(synchroPath))
						{
							synchroPath = "";
						}
						string splitIniPath = fDncPot.DncPath + "\\EdtSplit.ini";
						if (!File.Exists(splitIniPath))
						{
							splitIniPath = "";
						}
						string readOnlyOption = readOnly ? " -ROmode true " : string.Empty;
						if (syreTix.Utils.Shell(Globals.PluginParams.EditExePath, "\"" + fTempVerrouFilePath + "\" -renumtemplate " + fDncPot.Name + " -synchro \"" + synchroPath + "\" -splitini \"" + splitIniPath + "\"" + readOnlyOption + " -DncNetCall true -dncInputDir \"" + fDncPot.Serveur.InputDir + "\" -dncInputExt ") < 1)
						{
							File.Delete(fTempVerrouFilePath);
							return false;
						}
						if (fDncPot.DncParams[3].Equals("4"))
						{
							fDncPot.Serveur.TrashFile(fFilePath, DateTime.Now, out errMsg);
						}
						return true;
					}
					errMsg = Globals.Lang.GetMsg("msg_24", Globals.PluginParams.EditExePath);
					// Wraps the specific message in msg_10, as the outer catch does.
					errMsg = Globals.Lang.GetMsg("msg_10", errMsg);
					return false;
				}
				string editorPath = fDncPot.Serveur.BinDir + "\\Dncnet_Edit.exe";
				if (File.Exists(editorPath))
				{
					try
					{
						CopyToTemp();
					}
					catch
					{
						causeNotEditable = IsFileEditable();
						if (causeNotEditable == CauseNotEditable.NONE)
						{
							throw;
						}
						errMsg = GetErrorMsgForCauseNotEditable(causeNotEditable);
						return false;
					}
					string identName = this.DncPot.Driver.Equals("NFS") ? (this.DncPot.Name + "-" + fFileNameWithoutExt) : fFileNameWithoutExt;
					int processResult = syreTix.Utils.Shell(editorPath, "\"" + fTempVerrouFilePath + "\" \"" + identName + "\" " + fDncPot.Serveur.ExtEdt + " " + fDncPot.Serveur.InputDir);
					if (processResult != -1 && fDncPot.DncParams[3].Equals("4"))
					{
						fDncPot.Serveur.TrashFile(fFilePath, DateTime.Now, out errMsg);
					}
					return processResult != -1;
				}
				errMsg = Globals.Lang.GetMsg("msg_23", editorPath);
				errMsg = Globals.Lang.GetMsg("msg_10", errMsg);
				return false;
			}
			catch (Exception ex)
			{
				errMsg = ex.Message;
				errMsg = Globals.Lang.GetMsg("msg_10", errMsg);
				return false;
			}
		}

		/// <summary>
		/// Exclusive access or a pot lock gives CAUSE_LOCKED_IDENTIFICATION, a temp copy or double
		/// marker without a pot lock gives CAUSE_IDENTIFICATION_IN_DOUBLE, and nothing found gives
		/// NONE. E.g. a temp copy present, no pot lock and an openable file give IN_DOUBLE.
		/// </summary>
		private CauseNotEditable IsFileEditable()
		{
			CauseNotEditable result = CauseNotEditable.NONE;
			bool lockedInPot = File.Exists(PotVerrouFilePath);
			bool inUseOrDouble = File.Exists(TempVerrouFilePath) || File.Exists(fDoubleFilePath);
			bool inExclusiveAccess = IsFileInExclusifAccess(FilePath);
			if (lockedInPot || inUseOrDouble || inExclusiveAccess)
			{
				if (inExclusiveAccess)
				{
					result = CauseNotEditable.CAUSE_LOCKED_IDENTIFICATION;
				}
				else if (lockedInPot && inUseOrDouble)
				{
					result = CauseNotEditable.CAUSE_LOCKED_IDENTIFICATION;
				}
				else if (lockedInPot)
				{
					result = CauseNotEditable.CAUSE_LOCKED_IDENTIFICATION;
				}
				else
				{
					result = CauseNotEditable.CAUSE_IDENTIFICATION_IN_DOUBLE;
				}
			}
			return result;
		}

		/// <summary>
		/// Maps a cause to its localized message; NONE gives an empty string and any unlisted value
		/// falls back to msg_9.
		/// </summary>
		private string GetErrorMsgForCauseNotEditable(CauseNotEditable cause)
		{
			string errMsg = string.Empty;
			switch (cause)
			{
			case CauseNotEditable.CAUSE_LOCKED_IDENTIFICATION:
				errMsg = Globals.Lang.GetMsg("msg_8");
				break;
			case CauseNotEditable.CAUSE_IDENTIFICATION_IN_DOUBLE:
				errMsg = Globals.Lang.GetMsg("msg_9");
				break;
			default:
				if (cause != CauseNotEditable.NONE)
				{
					errMsg = Globals.Lang.GetMsg("msg_9");
				}
				break;
			}
			return errMsg;
		}

		/// <summary>
		/// Opening with FileShare.None succeeds only when no other handle is open. The not-found
		/// catches must precede IOException, from which both derive, so a missing file counts as
		/// not held; any other IOException means another process holds it; all other errors count
		/// as not held.
		/// </summary>
		private bool IsFileInExclusifAccess(string filePath)
		{
			try
			{
				using (FileStream fileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.None))
				{
					return false;
				}
			}
			catch (FileNotFoundException)
			{
				return false;
			}
			catch (DirectoryNotFoundException)
			{
				return false;
			}
			catch (IOException)
			{
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}

		public bool EditInArchive(out string errMsg)
		{
			return EditInArchive(false, out errMsg);
		}

		/// <summary>
		/// Opens the file where it is, with no temp copy and no lock checks. With DncnetEdit, a
		/// Shell result below 1 is failure; otherwise the configured editor is launched and true is
		/// returned whatever Shell returns.
		/// </summary>
		public bool EditInArchive(bool readOnly, out string errMsg)
		{
			errMsg = string.Empty;
			try
			{
				if (Globals.PluginParams.EditorIsDncnetEdit)
				{
					if (File.Exists(Globals.PluginParams.EditExePath))
					{
						string synchroPath = fDncPot.DncPath + "\\SynchroParam.txt";
						if (!File.Exists(synchroPath))
						{
							synchroPath = "";
						}
						string splitIniPath = fDncPot.DncPath + "\\EdtSplit.ini";
						if (!File.Exists(splitIniPath))
						{
							splitIniPath = "";
						}
						string readOnlyOption = readOnly ? " -ROmode true " : string.Empty;
						if (syreTix.Utils.Shell(Globals.PluginParams.EditExePath, "\"" + fFilePath + "\" -renumtemplate " + fDncPot.Name + " -synchro \"" + synchroPath + "\" -splitini \"" + splitIniPath + "\"" + readOnlyOption) < 1)
						{
							return false;
						}
						return true;
					}
					errMsg = Globals.Lang.GetMsg("msg_24", Globals.PluginParams.EditExePath);
					return false;
				}
				// Quotes are removed only for the existence test; the path passed to Shell keeps
				// them.
				if (File.Exists(Globals.PluginParams.EditExePath.Replace("\"", "")))
				{
					syreTix.Utils.Shell(Globals.PluginParams.EditExePath, " \"" + fFilePath + "\" ");
					return true;
				}
				errMsg = Globals.Lang.GetMsg("msg_24", Globals.PluginParams.EditExePath);
				return false;
			}
			catch (Exception ex)
			{
				errMsg = ex.Message;
				return false;
			}
		}

		/// <summary>
		/// Refused when the file is read-only (msg_15) or double (msg_7) as of the last refresh. At
		/// most one marker is deleted: if both the pot lock and the temp copy exist, the temp copy
		/// wins because it is checked second. Locked is then re-read from the pot lock, so deleting
		/// only the temp copy returns true while the file still reports locked.
		/// </summary>
		public bool UnLock(out string errMsg)
		{
			string lockFilePath = string.Empty;
			errMsg = string.Empty;
			if (!fileInfo.IsReadOnly)
			{
				if (!fDouble)
				{
					try
					{
						if (File.Exists(fPotVerrouFilePath))
						{
							lockFilePath = fPotVerrouFilePath;
						}
						if (File.Exists(fTempVerrouFilePath))
						{
							lockFilePath = fTempVerrouFilePath;
						}
						// No marker present counts as success without deleting anything.
						if (string.IsNullOrEmpty(lockFilePath) || fDncPot.Serveur.DeleteFile(lockFilePath, out errMsg))
						{
							fLocked = File.Exists(fPotVerrouFilePath);
							return true;
						}
						return false;
					}
					catch (Exception ex)
					{
						errMsg = ex.Message;
						return false;
					}
				}
				errMsg = Globals.Lang.GetMsg("msg_7");
				return false;
			}
			errMsg = Globals.Lang.GetMsg("msg_15");
			return false;
		}

		/// <summary>
		/// Fails with msg_17 when the pot lock already exists. The marker is created empty under a
		/// random name in the server temp directory and then moved onto the pot lock path; fLocked
		/// only changes on the next RefreshInfo.
		/// </summary>
		public bool Lock(out string errMsg)
		{
			errMsg = string.Empty;
			if (!File.Exists(fPotVerrouFilePath))
			{
				try
				{
					string tempFilePath = GetTemporaryFile(fDncPot.Serveur.TempDir);
					if (InternalLockFile(tempFilePath, null, out errMsg))
					{
						return true;
					}
					return false;
				}
				catch (Exception ex)
				{
					errMsg = ex.Message;
					return false;
				}
			}
			errMsg = Globals.Lang.GetMsg("msg_17");
			return false;
		}

		/// <summary>
		/// Same as Lock, but the marker holds reason.Format() as its single line.
		/// </summary>
		public bool Lock(Reason reason, out string errMsg)
		{
			errMsg = string.Empty;
			if (!File.Exists(fPotVerrouFilePath))
			{
				try
				{
					string tempFilePath = GetTemporaryFile(fDncPot.Serveur.TempDir);
					string reasonText = reason.Format();
					if (InternalLockFile(tempFilePath, reasonText, out errMsg))
					{
						return true;
					}
					return false;
				}
				catch (Exception ex)
				{
					errMsg = ex.Message;
					return false;
				}
			}
			errMsg = Globals.Lang.GetMsg("msg_17");
			return false;
		}

		/// <summary>
		/// The content is written before Serveur.MoveFile places the file on the pot lock path, and
		/// the result is the move's result.
		/// </summary>
		private bool InternalLockFile(string filePath, string content, out string errMsg)
		{
			CreateFileAndSaveContent(filePath, content);
			if (fDncPot.Serveur.MoveFile(filePath, fPotVerrouFilePath, out errMsg))
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Refused when the file is locked or double, and double is reported first. Deletes the
		/// note, each image and each document while collecting error lines; when an association
		/// exists, the table decoration document is moved to trash with a timestamp instead. The
		/// pot log is deleted and the file itself trashed only when no error was collected, and the
		/// result comes from TrashFile.
		/// </summary>
		public bool Delete(out string errMsg)
		{
			errMsg = string.Empty;
			// One timestamp is shared by the renamed document and TrashFile, so both carry the
			// same time.
			DateTime now = DateTime.Now;
			if (fLocked || fDouble)
			{
				if (fDouble)
				{
					errMsg = Globals.Lang.GetMsg("msg_28");
				}
				else if (fLocked)
				{
					errMsg = Globals.Lang.GetMsg("msg_29");
				}
				return false;
			}
			// The note's error message starts errMsg, so a failed note deletion blocks the final
			// trash step in the same way as a failed image or document.
			DeleteNoteFile(out errMsg);
			foreach (KeyValuePair<string, ImgFile> fImgFile in fImgFiles)
			{
				if (!fDncPot.Serveur.DeleteFile(fImgFile.Value.FilePath, out string imgErrMsg))
				{
					errMsg = errMsg + imgErrMsg + Environment.NewLine;
				}
			}
			string tbDecoFileName = string.Empty;
			string newFileName = string.Empty;
			if (MainInterface.GetTbDecoExtensionAssociation(this.DncPot, out string extension, out string association))
			{
				// E.g. pot "ABC", absolute name "123" and extension ".ext" give "ABC-123_123.ext",
				// renamed with a _yyyyMMdd_HHmmss suffix before the extension.
				tbDecoFileName = $"{fDncPot.Name}-{fAbsoluteFileName}_{fAbsoluteFileName}{extension}";
				newFileName = $"{fDncPot.Name}-{fAbsoluteFileName}_{fAbsoluteFileName}{now.ToString("_yyyyMMdd_HHmmss")}{extension}";
			}
			foreach (KeyValuePair<string, DocFile> fDocFile in fDocFiles)
			{
				if (!string.IsNullOrEmpty(tbDecoFileName) && fDocFile.Value.FileName.Equals(tbDecoFileName))
				{
					if (!fDncPot.Serveur.MoveFile(fDocFile.Value.FilePath, $"{fDncPot.Serveur.TrashDir}\\{newFileName}", out string moveErrMsg))
					{
						errMsg = errMsg + moveErrMsg + Environment.NewLine;
					}
				}
				else if (!fDncPot.Serveur.DeleteFile(fDocFile.Value.FilePath, out string docErrMsg))
				{
					errMsg = errMsg + docErrMsg + Environment.NewLine;
				}
			}
			if (string.IsNullOrEmpty(errMsg))
			{
				string logFilePath = fDncPot.DataDir + "\\" + fDncPot.Name + "\\LOG\\" + fDncPot.Name + "-" + fAbsoluteFileName + ".log";
				if (File.Exists(logFilePath))
				{
					// The log deletion's message is replaced by TrashFile's message below.
					fDncPot.Serveur.DeleteFile(logFilePath, out errMsg);
				}
				return fDncPot.Serveur.TrashFile(fFilePath, now, out errMsg);
			}
			return false;
		}

		/// <summary>
		/// Returns the note text, an empty string when no note exists, or the exception message
		/// when reading fails.
		/// </summary>
		public string GetNoteText()
		{
			string result;
			if (File.Exists(fNoteFilePath))
			{
				try
				{
					result = syreTix.Utils.WriteSafeFileReadAllText(fNoteFilePath, Encoding.Default);
					return result;
				}
				catch (Exception ex)
				{
					result = ex.Message;
					return result;
				}
			}
			return string.Empty;
		}

		/// <summary>
		/// fDisplayable must be set before RefreshHistoricAccessLog reads it, and the log must be
		/// loaded before RefreshInfo copies its values.
		/// </summary>
		public void Refresh()
		{
			GetDocFiles();
			GetImgFiles();
			fDisplayable = fDncPot.IsDisplayable(fFileName);
			RefreshHistoricAccessLog();
			RefreshInfo();
		}

		/// <summary>
		/// Rebuilds the document list on each call from files matching "&lt;name without
		/// extension&gt;_*" in the pot DOC folder, or in the subfolder's DOC folder. Listing errors
		/// are swallowed, which leaves the documents added so far.
		/// </summary>
		public void GetDocFiles()
		{
			fDocFiles = new Dictionary<string, DocFile>();
			DocFile docFile;
			string dncDocPath = fDncPot.DncDocPath;
			if (IsInSubPool)
			{
				dncDocPath = Path.Combine(fDncPot.DncPath, fSubFolder, "DOC");
			}
			if (Directory.Exists(dncDocPath))
			{
				try
				{
					string[] files = Directory.GetFiles(dncDocPath, fFileNameWithoutExt + "_*");
					foreach (string fPath in files)
					{
						docFile = new DocFile(this, fPath);
						fDocFiles.Add(docFile.FileName, docFile);
					}
				}
				catch
				{
				}
			}
		}

		/// <summary>
		/// Reconciles the existing dictionary with two sources: "&lt;name&gt;*.img" files beside
		/// the identification, and "&lt;name&gt;_*" files with the configured image extensions in
		/// the IMG folder. New names are added and existing ImgFile objects are kept.
		/// </summary>
		public void GetImgFiles()
		{
			ImgFile imgFile;
			string folderPath = fDncPot.DncPath;
			if (IsInSubPool)
			{
				folderPath = Path.Combine(folderPath, fSubFolder);
			}
			string dncImgPath;
			HashSet<string> poolImgNames = new HashSet<string>();
			if (Directory.Exists(folderPath))
			{
				try
				{
					IEnumerable<syreTix.FileData> poolImgFiles = syreTix.FastDirectoryEnumerator.EnumerateFiles(folderPath, fFileNameWithoutExt + "*.img");
					foreach (syreTix.FileData poolImgFile in poolImgFiles)
					{
						poolImgNames.Add(poolImgFile.Name);
						if (!fImgFiles.ContainsKey(poolImgFile.Name))
						{
							imgFile = new ImgFile(this, poolImgFile.Path);
							fImgFiles.Add(imgFile.FileName, imgFile);
						}
					}
				}
				catch
				{
				}
			}
			dncImgPath = fDncPot.DncImgPath;
			if (IsInSubPool)
			{
				dncImgPath = Path.Combine(fDncPot.DncPath, fSubFolder, "IMG");
			}
			if (Directory.Exists(dncImgPath))
			{
				try
				{
					// Keys not found beside the identification are candidates for removal; each
					// one found again in the IMG folder is struck off, and the rest are removed.
					// E.g. keys {a, b} with only b still in IMG leave a to be removed. Pruning
					// only runs when the IMG folder exists.
					List<string> unseenKeys = (from fImgFile in fImgFiles
					where !poolImgNames.Contains(fImgFile.Key)
					select fImgFile.Key).ToList();
					IEnumerable<syreTix.FileData> imgDirFiles = syreTix.FastDirectoryEnumerator.EnumerateFiles(dncImgPath, fFileNameWithoutExt + "_*", Globals.PluginParams.ImgExtensions);
					foreach (syreTix.FileData imgDirFile in imgDirFiles)
					{
						if (!fImgFiles.ContainsKey(imgDirFile.Name))
						{
							imgFile = new ImgFile(this, imgDirFile.Path);
							fImgFiles.Add(imgFile.FileName, imgFile);
						}
						else
						{
							int unseenIndex = 0;
							foreach (string unseenKey in unseenKeys)
							{
								if (unseenKey.Equals(imgDirFile.Name))
								{
									break;
								}
								unseenIndex++;
							}
							unseenKeys.RemoveAt(unseenIndex);
						}
					}
					foreach (string unseenKey in unseenKeys)
					{
						fImgFiles.Remove(unseenKey);
					}
				}
				catch
				{
				}
			}
		}

		/// <summary>
		/// Writes through FileHelper with the system default encoding; exceptions reach the caller.
		/// </summary>
		public void SaveNoteFile(string text)
		{
			try
			{
				FileHelper fileHelper = new FileHelper(fDncPot.Serveur);
				fileHelper.WriteAllText(fNoteFilePath, text, Encoding.Default);
			}
			catch
			{
				throw;
			}
		}

		/// <summary>
		/// When a note exists, the .tls file beside the identification is removed first; e.g.
		/// "P\ABC-1.dnc" with ExtDnc ".dnc" gives "P\ABC-1.tls". The result reflects only the note
		/// deletion, and no note counts as success.
		/// </summary>
		public bool DeleteNoteFile(out string errMsg)
		{
			errMsg = string.Empty;
			if (File.Exists(fNoteFilePath))
			{
				string tlsFilePath = FilePath.Replace(fDncPot.Serveur.ExtDnc, string.Empty) + ".tls";
				if (File.Exists(tlsFilePath))
				{
					fDncPot.Serveur.DeleteFile(tlsFilePath, out errMsg);
				}
				return fDncPot.Serveur.DeleteFile(fNoteFilePath, out errMsg);
			}
			return true;
		}

		/// <summary>
		/// Disposes each ImgFile; the dictionary itself is kept.
		/// </summary>
		public void Dispose()
		{
			if (fImgFiles != null)
			{
				foreach (KeyValuePair<string, ImgFile> fImgFile in fImgFiles)
				{
					fImgFile.Value.Dispose();
				}
			}
		}

		/// <summary>
		/// Non-displayable files get the shared empty log so the history properties never meet
		/// null; displayable ones read "&lt;name&gt;&lt;ExtHistoric&gt;" from the pot LOG folder or
		/// the subfolder's LOG folder.
		/// </summary>
		private void RefreshHistoricAccessLog()
		{
			if (fDisplayable)
			{
				string historicLogPath;
				if (IsInSubPool)
				{
					historicLogPath = Path.Combine(fDncPot.DncPath, fSubFolder, "LOG", FileNameWithoutExt + fDncPot.Serveur.ExtHistoric);
				}
				else
				{
					historicLogPath = Path.Combine(fDncPot.DncLogPath, FileNameWithoutExt) + fDncPot.Serveur.ExtHistoric;
				}
				fHistoricLogFile = new HistoricLogFile(historicLogPath);
			}
			else
			{
				fHistoricLogFile = HistoricLogFile.EMPTY_HISTORIC_LOG_FILE;
			}
		}

		/// <summary>
		/// File.Copy without overwrite throws when the temp copy already exists, which Edit uses to
		/// re-check editability.
		/// </summary>
		private void CopyToTemp()
		{
			File.Copy(fFilePath, fTempVerrouFilePath);
		}

		private void SetLocked()
		{
			fLocked = File.Exists(fPotVerrouFilePath);
		}

		private void SetDouble()
		{
			if (File.Exists(fDoubleFilePath))
			{
				fDouble = true;
			}
			else
			{
				fDouble = false;
			}
		}

		private void SetUsed()
		{
			fUsed = File.Exists(fTempVerrouFilePath);
		}

		/// <summary>
		/// Gives a random name in the given directory; no file is created here.
		/// </summary>
		private static string GetTemporaryFile(string directory)
		{
			return Path.Combine(directory, Path.GetRandomFileName());
		}

		/// <summary>
		/// OpenOrCreate does not truncate, but the random name from GetTemporaryFile makes the file
		/// new. Null or empty content leaves an empty file.
		/// </summary>
		private static void CreateFileAndSaveContent(string filePath, string content)
		{
			using (FileStream stream = new FileStream(filePath, FileMode.OpenOrCreate, FileAccess.Write, FileShare.None))
			{
				if (!string.IsNullOrEmpty(content))
				{
					using (StreamWriter streamWriter = new StreamWriter(stream, Encoding.Default))
					{
						streamWriter.WriteLine(content);
					}
				}
			}
		}

		/// <summary>
		/// Result of IsFileEditable; NONE means editing may go ahead.
		/// </summary>
		public enum CauseNotEditable
		{
			NONE,
			CAUSE_LOCKED_IDENTIFICATION,
			CAUSE_IDENTIFICATION_IN_DOUBLE
		}
	}
}
