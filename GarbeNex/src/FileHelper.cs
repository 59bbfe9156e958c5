using System;
using System.IO;
using System.Text;
using brideRia;
using GarbeNex;

namespace GarbeNex
{
	/// <summary>
	/// Helper class that abstracts Copy, Move and Delete
	/// operations so that they are performed locally or
	/// to the server.
	/// </summary>
	static class FileHelper
	{
		/// <summary>
		/// Copies an existing file to a new file.
		/// </summary>
		internal static void Copy(string sourceFilePath, string destinationFilePath, Boolean overwrite = false)
		{
			MainServeur current = Globals.CurrentServer;
			if (current != null)
			{
				CommServer communication = new CommServer(current);
				string errorMessage;
                // File.Exists checks the path from this machine, even when the delete itself goes
                // through the daemon.
                if (overwrite == true)
                {
                    // in case of need of overwrite check that the destination file does not exist;
                    // if it exists then delete it before resume the operation
                    if (File.Exists(destinationFilePath))
                    {
                        if (!communication.DeleteFile(destinationFilePath, out errorMessage))
                            throw new ApplicationException(errorMessage);
                    }
                }
				if(!communication.CopyFile(sourceFilePath, destinationFilePath, out errorMessage))
					throw new ApplicationException(errorMessage);
			}
			else
				throw new ApplicationException("No current server set.");
		}
		/// <summary>
		/// Moves an existing file to a new file.
		/// </summary>
		internal static void Move(string sourceFilePath, string destinationFilePath)
		{
			MainServeur current = Globals.CurrentServer;
			if (current != null)
			{
				CommServer communication = new CommServer(current);
				string errorMessage;
				if (!communication.MoveFile(sourceFilePath, destinationFilePath, out errorMessage))
					throw new ApplicationException(errorMessage);
			}
			else
				throw new ApplicationException("No current server set.");
		}
		/// <summary>
		/// Deletes the specified file.
		/// </summary>
		/// <param name="filePath"></param>
		internal static void Delete(string filePath)
		{
			MainServeur current = Globals.CurrentServer;
			if (current != null)
			{
				CommServer communication = new CommServer(current);
				string errorMessage = string.Empty;
				if (!communication.DeleteFile(filePath, out errorMessage))
					throw new ApplicationException(errorMessage);
			}
			else
				throw new ApplicationException("No current server set.");
		}
        /// <summary>
        /// Create a new file, write the specified string array to the file, and then closes the file.
        /// </summary>
        internal static void WriteAllLines(string destinationFilePath, string[] contents, System.Text.Encoding encoding)
        {
            MainServeur current = Globals.CurrentServer;
            if (current != null)
            {
                // first we write to a temporary file on the local filesystem ...
                string localTempPath = GetTempFilePath(destinationFilePath);
                System.IO.File.WriteAllLines(localTempPath, contents, encoding);
                // ... and then copy it to the final destination
                Copy(localTempPath, destinationFilePath, true);
                // MainForm will delete temporary files automatically,
                // however we do it here to avoid issues in PLUGINCONFIG
                try
                {
                    // Failing to delete the temp file is ignored; the copy has already succeeded.
                    Delete(localTempPath);
                }
                catch (Exception) { }
            }
            else
                throw new ApplicationException("No current server set.");
        }

        /// <summary>
        /// Transfers a file between local path and remote path
        /// </summary>
        internal static void Transfer(string sourceFilePath, string destinationFilePath, Boolean overwrite = false)
        {
            // to follow the working logic all files are copied to the temporary folder as a first step
            string tempfilePath = GetTempFilePath("$TMP$" + sourceFilePath);
            System.IO.File.Copy(sourceFilePath, tempfilePath, true);
            // The after the file is copied to the destination
            Copy(tempfilePath, destinationFilePath, overwrite);
            // the temp file is deleted here as well
            try
            {
                Delete(tempfilePath);
            }
            catch (Exception) { }
        }
        /// <summary>
        /// Get a random temporary file path.
        /// </summary>
        public static string GetTempFilePath(string filePath, string @extension = ".TMP")
        {
            MainServeur current = Globals.CurrentServer;
            if (current == null)
                throw new ApplicationException("No current server set.");
            // Tries three random names and throws if none can be created as a new file.
            for (int i = 1; i <= 3; i++)
            {
                string tempPath = GetRandomFileName(current, filePath, extension);
                if (CreateTempFile(tempPath))
                {
                    return tempPath;
                }
            }
            throw new ApplicationException("Cannot create a temporary file.");
        }


        /// <summary>
        /// Returns a random file path in iCAMnet temporary folder.
        /// </summary>
        private static string GetRandomFileName(MainServeur serveur, string fileName, string @extension = ".TMP")
        {    // inspired by System.IO.Path
            string path = serveur.OutDir;
            StringBuilder filePath = new StringBuilder(256);
            filePath.Append(Path.GetRandomFileName());
            filePath.Append('$');
            filePath.Append(Path.GetFileNameWithoutExtension(fileName));
            return Path.Combine(path, filePath.ToString()) + @extension;
        }

        /// <summary>
        /// Creates a temporary file given the path.
        /// </summary>
        private static bool CreateTempFile(string filePath)
        {
            bool created = false;
            FileStream fs = null;
            try
            {
                // CreateNew fails if the file exists, so a returned path is never one already in
                // use.
                fs = new FileStream(filePath, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.None, 4096);
                fs.Flush();
            }
            finally
            {
                try
                {
                    if (fs != null)
                    {
                        fs.Close();
                        created = true;
                    }
                }
                catch { }
            }
            return created;
        }

		/// <summary>
		/// Carries out file operations according to WriteMode: 1 works directly on the file system,
		/// while 2 and 3 send a command to the DNC task. Any other value does nothing and reports
		/// success.
		/// </summary>
		private sealed class CommServer
		{
			private readonly MainServeur mainServeur;

			public CommServer(MainServeur mainServeur)
			{
				this.mainServeur = mainServeur;
			}
			/// <summary>
			/// Copies an existing file to a new file.
			/// </summary>
			internal bool CopyFile(string sourceFilePath, string targetFilePath, out string errorMessage)
			{
				bool result = true;
				errorMessage = "";
				try
				{
					switch (mainServeur.WriteMode)
					{
						case 1: // Mode ecriture direct
							File.Copy(sourceFilePath, targetFilePath);
							result = true;
							break;
						case 2: // Mode Normal (Write par DNC Daemon)
						case 3: // Mode ecriture par un autre serveur
							// The daemon command puts "%" and a tab between the source and target
							// paths.
							result = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCCOPY", (sourceFilePath + "%\t" + targetFilePath), out errorMessage);
							break;
					}
				}
				catch (Exception ex)
				{
					errorMessage = ex.Message;
					result = false;
				}
				return result;
			}
			/// <summary>
			/// Moves an existing file to a new file.
			/// </summary>
			internal bool MoveFile(string sourceFilePath, string targetFilePath, out string errorMessage)
            {
				bool result = true;
				errorMessage = "";
				try
				{
					switch (mainServeur.WriteMode)
					{
						case 1: // Mode ecriture direct
							File.Move(sourceFilePath, targetFilePath);
							result = true;
							break;
						case 2: // Mode Normal (Write par DNC Daemon)
						case 3: // Mode ecriture par un autre serveur
							result = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCMOVE", (sourceFilePath + "%\t" + targetFilePath), out errorMessage);
							break;
					}
				}
				catch (Exception ex)
				{
					errorMessage = ex.Message;
					result = false;
				}
				return result;
			}
			/// <summary>
			/// Deletes the specified file.
			/// </summary>
			internal bool DeleteFile(string filePath, out string errorMessage)
            {
				bool result = true;
				errorMessage = "";
                try
                {
					switch (mainServeur.WriteMode)
					{
						case 1: // Mode ecriture direct
							File.Delete(filePath);
							result = true;
							break;
						case 2: // Mode Normal (Write par DNC Daemon)
						case 3: // Mode ecriture par un autre serveur
							result = Globals.SrvComm.SendCommand(syreTix.DbName.None, "%DNCDELETE", filePath, out errorMessage);
							break;
					}
                }
                catch (Exception ex)
				{
					errorMessage = ex.Message;
					result = false;
				}
				return result;
			}
        }
    }
}
