namespace GarbeNex
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Text.RegularExpressions;

    using syreTix;

    /// <summary>
    /// SMS parameters class
    /// </summary>
    public class SmsParameters
    {
        #region Consts

        /// <summary>
        /// Values of SmsMode (the mode trackbar of FormSmsMode): 1 always, 2 between the start and
        /// end times, 3 never.
        /// </summary>
        public static class ActivationType
        {
            public const int TimeLessThanCycle = 1;
            public const int TimeBetweenStartEndSchedule = 2;
            public const int Never = 3;
        }

        /// <summary>
        /// Default SMS parameters encoding
        /// </summary>
        public static readonly Encoding DEFAULT_ENCODING = Encoding.GetEncoding("Windows-1252");

        #region TEST PATTERN REGEX

        /// <summary>
        /// Regex phone pattern
        /// </summary>
        public const string PHONEPATTERN = @"^\+?\d{10,14}$";

        /// <summary>
        /// Regex mail pattern
        /// </summary>
        public const string EMAILPATTERN = @"^[A-Z0-9._%+-]+@(?:[A-Z0-9-]+\.)+[A-Z]{2,4}$";
        #endregion
        #endregion

        #region Properties

        /// <summary>
        /// Sms parameters lines
        /// </summary>
        public string[] SmsParamLines { get; set; }

        /// <summary>
        /// Host name
        /// </summary>
        public string HostName { get; set; }

        /// <summary>
        /// Destinations
        /// </summary>
        public string Destination { get; set; }

        /// <summary>
        /// Destinations index
        /// </summary>
        public int DestinationIndex { get; set; }

        /// <summary>
        /// Destinations valid
        /// </summary>
        public bool DestinationValid { get; set; }

        /// <summary>
        /// Sms start time
        /// </summary>
        public DateTime SmsStartTime { get; set; }

        /// <summary>
        /// Sms start time index
        /// </summary>
        public int SmsStartTimeIndex { get; set; }

        /// <summary>
        /// Sms end time
        /// </summary>
        public DateTime SmsEndTime { get; set; }

        /// <summary>
        /// Sms end time index
        /// </summary>
        public int SmsEndTimeIndex { get; set; }

        /// <summary>
        /// Sms weekend
        /// </summary>
        public string SmsWeekend { get; set; }

        /// <summary>
        /// Sms weekend index
        /// </summary>
        public int SmsWeekendIndex { get; set; }

        /// <summary>
        /// Sms server name
        /// </summary>
        public string SmsServerName { get; set; }

        /// <summary>
        /// Sms mode
        /// </summary>
        public int SmsMode { get; set; }
        #endregion

        #region Constructor

        /// <summary>
        /// SmsParameters constructor
        /// </summary>
        public SmsParameters(string path)
        {
            // The constructor reads the file at once, so every property is valid as soon as the
            // object exists, even when the path is missing.
            ReadSmsParameters(path);
        }

        #endregion

        #region Init

        /// <summary>
        /// Init sms parameters
        /// </summary>
        private void InitParameters()
        {
            // The lines from a previous read are cleared before a re-read. The array itself is
            // replaced further down only when the new file exists.
            if (SmsParamLines != null)
            {
                Array.Clear(SmsParamLines, 0, SmsParamLines.Length);
            }

            // Host name
            HostName = String.Empty;

            // Destination
            Destination = String.Empty;
            // An index of -1 means the key was not found in the file, so no line position is known
            // for it.
            DestinationIndex = -1;
            // The destination starts out valid and is only switched off by an entry that fails the
            // checks.
            DestinationValid = true;

            // Start time
            SmsStartTime = DateTime.MinValue;
            SmsStartTimeIndex = -1;

            // End time
            SmsEndTime = DateTime.MinValue;
            SmsEndTimeIndex = -1;

            // Weekend
            SmsWeekend = String.Empty;
            SmsWeekendIndex = -1;

            // Server name
            SmsServerName = String.Empty;

            // Mode
            SmsMode = 2;
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Read SMS parameters
        /// </summary>
        /// <param name="path">The file path to get SMS parameters</param>
        public void ReadSmsParameters(string path)
        {
            // Init
            InitParameters();

            // Check the file
            if (!String.IsNullOrEmpty(path) && File.Exists(path))
            {
                // Get parameters
                SmsParamLines = Utils.WriteSafeFileReadAllLines(path, DEFAULT_ENCODING);

                // Decompose parameters
                for (int i = 0; i < SmsParamLines.Length; i++)
                {
                    // Decompose the key/value pairs
                    var splits = SmsParamLines[i].Split("=".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);

                    // Ignore empty lines
                    if (splits.Length < 1) continue;

                    // ==> Réceptionnaires
                    var key = splits[0];
                    // A key with no '=' or an empty value gives an empty value rather than
                    // throwing.
                    var value = splits.Length >= 2 ? splits[1] : String.Empty;
                    // Keys are matched by upper-case prefix, so trailing text after the fixed
                    // prefix is ignored.
                    if (key.ToUpper().StartsWith("4 ALL INPUT SEND TO"))
                    {
                        var keyValues = value.Replace(" ", "").Split(",".ToCharArray());
                        var smsNames = new List<string>();

                        foreach (var keyValue in keyValues)
                        {
                            // Only address-shaped entries are accepted. Anything else marks the
                            // whole destination invalid but is not added to the list.
                            if (Regex.IsMatch(keyValue, EMAILPATTERN, RegexOptions.IgnoreCase))
                            {
                                var items = keyValue.Split("@".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                                // The literal placeholder local part means no number has been
                                // entered yet. Only the host part is kept, for the number the
                                // user then enters.
                                if (items[0].ToUpper().Equals("SMSNUMBER"))
                                {
                                    HostName = items[1];
                                }
                                else if (Regex.IsMatch(items[0], PHONEPATTERN))
                                {
                                    smsNames.Add(items[0]);

                                    HostName = items[1];
                                }
                                else
                                {
                                    smsNames.Add(keyValue);
                                }
                            }
                            else
                            {
                                DestinationValid = false;
                            }
                        }

                        // Destination
                        Destination = String.Join(", ", smsNames.ToArray());
                        // The line index is kept so this line can be found again in SmsParamLines.
                        DestinationIndex = i;
                    }
                    else if (key.ToUpper().StartsWith("6 WEEKTIMESTART"))
                    {
                        var time = DateTime.MinValue;
                        // A value that cannot be parsed leaves the MinValue default, which formats
                        // as 00:00:00.
                        if (DateTime.TryParse(value, out time))
                            SmsStartTime = time;

                        // The index is recorded even when the time fails to parse.
                        SmsStartTimeIndex = i;
                    }
                    else if (key.ToUpper().StartsWith("7 WEEKTIMEEND"))
                    {
                        var time = DateTime.MinValue;
                        if (DateTime.TryParse(value, out time))
                            SmsEndTime = time;

                        SmsEndTimeIndex = i;
                    }
                    else if (key.ToUpper().StartsWith("8 WEEKEND 0:SUN...6:SAT."))
                    {
                        SmsWeekend = value;
                        SmsWeekendIndex = i;
                    }
                    else if (key.ToUpper().StartsWith("9 SMS SERVER NAME"))
                    {
                        // No index is kept for the server name, unlike the other keys.
                        SmsServerName = value;
                    }
                }

                // Mode
                if (string.Format("{0:HH:mm:ss}", SmsStartTime).Equals("23:59:59") && string.Format("{0:HH:mm:ss}", SmsEndTime).Equals("00:00:00"))
                {
                    SmsMode = 3; // Jamais

                    SmsStartTime = DateTime.MinValue;
                    SmsEndTime = DateTime.MinValue;
                }
                else if (string.Format("{0:HH:mm:ss}", SmsStartTime).Equals("00:00:00") && string.Format("{0:HH:mm:ss}", SmsEndTime).Equals("00:00:00"))
                {
                    SmsMode = 1; // Toujours

                    SmsStartTime = DateTime.MinValue;
                    SmsEndTime = DateTime.MinValue;
                }
                else
                {
                    // A window that crosses midnight, for example 22:00 to 06:00, gets its end
                    // moved to the next day so that end is later than start.
                    if (SmsEndTime < SmsStartTime)
                    {
                        SmsEndTime = SmsEndTime.AddDays(1); // Add one day to Sms End Time
                    }
                }
            }
        }
        #endregion        
    }
}
