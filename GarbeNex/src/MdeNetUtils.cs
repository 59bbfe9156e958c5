namespace GarbeNex
{
    using System;
    using System.IO;

    using syreTix;

    /// <summary>
    /// Helpers for formatting durations and for sending configuration files to the server.
    /// </summary>
    class MdeNetUtils
    {
        /// <summary>
        /// Convert second number to an hour string format xx:xx:xx
        /// </summary>
        /// <param name="secondToConvert"></param>
        /// <returns></returns>
        public static string ConvertSecondToHourMinSec(string secondToConvert)
        {
            try
            {
                // Empty, whitespace and "0" all give "00:00:00", without the fractional part that
                // other values get.
                if (string.IsNullOrWhiteSpace(secondToConvert) || secondToConvert == "0")
                    return "00:00:00";
                else
                {
                    double secondsConverted = Convert.ToDouble(secondToConvert); //in seconds
                    long intSeconds = (long)secondsConverted;
                    // The fraction is multiplied by 100, giving hundredths. For example, 3725.5
                    // gives "01:02:05.50".
                    double holding = (secondsConverted - intSeconds) * 100; //--> holding the millisec

                    // Hours are not wrapped at 24, so 90000 gives "25:00:00.00".
                    long hours = intSeconds / 3600;
                    long minutes = intSeconds % 3600 / 60;
                    long seconds = (intSeconds % 3600) % 60;
                    return string.Format("{0:00}:{1:00}:{2:00}.{3:00}", hours, minutes, seconds, holding);
                }
            }
            catch (Exception)
            {
                // Input that cannot be parsed gives zero rather than throwing.
                return "00:00:00";
            }
        }

        /// <summary>
        /// Write the specify file with fileContent and transfer it to the machine server
        /// </summary>
        /// <param name="trsConfigurationFilePath"></param>
        /// <param name="fileContent"></param>
        /// <param name="serverBinDir"></param>
        /// <param name="serverDataDir"></param>
        /// <param name="isPersonalTemplate"></param>
        /// <returns></returns>
        public static bool WriteFileFromServer(string trsConfigurationFilePath, string fileContent, string serverBinDir, string serverDataDir, bool isPersonalTemplate, out string messageError)
        {
            // The method returns false with the exception message instead of throwing.
            var fileTransfered = false;
            messageError = string.Empty;

            try
            {
                // Save the old file
                if (File.Exists(trsConfigurationFilePath))
                {
                    // Save old file to some valid place
                    var fileTimestampPart = string.Format("{0:yyyyMMdd_HHmmss}", DateTime.Now);

                    // The existing file is copied into a timestamped backup, which is then moved
                    // into MDENET_INI. Personal templates keep their full name before the
                    // timestamp, while other files get ".ini" added after it.
                    string backupPath;
                    if (isPersonalTemplate)
                    {
                        backupPath = string.Format(@"{0}\{1}_{2}", new FileInfo(serverDataDir + "\\Dncnet_Temp\\").DirectoryName, Path.GetFileName(trsConfigurationFilePath), fileTimestampPart);
                    }
                    else
                    {
                        backupPath = string.Format(@"{0}\{1}_{2}.ini", new FileInfo(serverDataDir + "\\Dncnet_Temp\\").DirectoryName, Path.GetFileNameWithoutExtension(trsConfigurationFilePath), fileTimestampPart);
                    }

                    // File.Copy throws if a backup with the same timestamp exists, which aborts
                    // the write.
                    File.Copy(trsConfigurationFilePath, backupPath);
                    FileHelper.Move(backupPath, string.Format(@"{0}\MDENET_INI\{1}", serverBinDir, Path.GetFileName(backupPath)));
                }

                // Create the trs configuration file for the current machine
                var trsFileName = Path.GetFileName(trsConfigurationFilePath);
                // The new content is written to a local temporary file, transferred over the
                // target, and then the temporary file is deleted.
                var localTrsFilePath = serverDataDir + "\\Dncnet_Temp\\" + trsFileName;
                var trsConfigurationFile = new StreamWriter(localTrsFilePath);
                trsConfigurationFile.Write(fileContent);
                trsConfigurationFile.Close();

                // Send new TRS configuration file to the machine
                FileHelper.Transfer(localTrsFilePath, trsConfigurationFilePath, true);
                FileHelper.Delete(localTrsFilePath);

                fileTransfered = true;
            }
            catch (Exception ex)
            {
                fileTransfered = false;
                messageError = ex.Message;
            }

            return fileTransfered;
        }
    }
}
