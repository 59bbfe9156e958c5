/*
 * Edits the alarm-message settings kept in a line-based parameter file: a mode (1, 2 or 3), an
 * active time window, a set of weekend/holiday days and a destination list. The constructor builds
 * an SmsParameters from the file path, and FormSmsMode_Load copies its values into the controls.
 * The picker, slider and mode handlers keep the two time inputs in step, while GrpSmsTimes_Paint
 * draws the active window as a red bar. BtnOk_Click rebuilds the destination, start, end and
 * weekend lines from the controls and replaces each changed one in SmsParamLines. It then writes
 * the file back and may offer a test message through Globals.DbConnector.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Text.RegularExpressions;

namespace GarbeNex
{
    /// <summary>
    /// FormSmsMode class
    /// </summary>
    public class FormSmsMode : Form
    {
        /// <summary>
        /// path of the sms file
        /// </summary>
        private string smsFilePath = String.Empty;

        /// <summary>
        /// parameters read from the sms file
        /// </summary>
        private SmsParameters smsParameters;

        #region Properties

        /// <summary>
        /// BinDir Property
        /// </summary>
        public string BinDir { get; set; }

        /// <summary>
        /// ServerIP Property
        /// </summary>
        public string ServerIp { get; set; }

        /// <summary>
        /// ServerPort Property
        /// </summary>
        public int ServerPort { get; set; }

        /// <summary>
        /// DncnetPath Property
        /// </summary>
        public string DncnetPath { get; set; }

        /// <summary>
        /// MachineId Property
        /// </summary>
        public string MachineId { get; set; }

        /// <summary>
        /// EntryChanged Property
        /// </summary>
        public string EntryChanged { get; set; }

        #endregion

        /// <summary>
        /// Constructor of FormSmsMode
        /// </summary>
        /// <param name="smsFilePath">path of the sms file</param>
        public FormSmsMode(string smsFilePath)
        {
            // Must run first: the event handlers and FormSmsMode_Load all work on the controls it
            // creates.
            InitializeComponent();
            this.smsFilePath = smsFilePath;

            // Built once from the same path BtnOk_Click later writes back to; its SmsParamLines
            // and line indexes are edited in place there.
            this.smsParameters = new SmsParameters(smsFilePath);
        }

        /// <summary>
        /// display the weekend values
        /// </summary>
        /// <param name="weekendParameter">string of the week-end parameter</param>
        private void DisplayWeekendValues(string weekendParameter)
        {
            // Spaces are stripped and empty pieces dropped, so " 0, 6," yields ["0","6"]. Each
            // number 0..6 checks the matching day box, 0 being Sunday, and any other token is
            // ignored. Boxes are only ever set, never cleared, so the result depends on them
            // starting unchecked.
            List<string> WeekendList = weekendParameter.Replace(" ", "").Split(",".ToCharArray(), StringSplitOptions.RemoveEmptyEntries).ToList();
            foreach (string sWeekendDay in WeekendList)
            {
                switch (sWeekendDay)
                { 
                    case "0":
                        ChkSmsSunday.Checked = true;
                        break;

                    case "1":
                        ChkSmsMonday.Checked = true;
                        break;

                    case "2":
                        ChkSmsTuesday.Checked = true;
                        break;

                    case "3":
                        ChkSmsWednesday.Checked = true;
                        break;

                    case "4":
                        ChkSmsThursday.Checked = true;
                        break;

                    case "5":
                        ChkSmsFriday.Checked = true;
                        break;

                    case "6":
                        ChkSmsSaturday.Checked = true;
                        break;
                }
            }
        }

        /// <summary>
        /// Gets Destination parameter
        /// </summary>
        /// <param name="phoneNumber">phone number</param>
        /// <param name="hostName">host name</param>
        /// <returns>string for Destination</returns>
        private string GetDestination(string phoneNumber, string hostName)
        { 
            // Builds a destination line for a single target: with an empty phone number the host
            // alone follows the equals sign, otherwise number@host does.
            return String.IsNullOrEmpty(phoneNumber) ? String.Format("4 ALL Input Send To={0}", hostName) : String.Format("4 ALL Input Send To={0}@{1}", phoneNumber, hostName);
        }

        /// <summary>
        /// Gets Sms From Parameter
        /// </summary>
        /// <returns>string for this parameter</returns>
        private string GetSmsFromParameter()
        {
            // The prefix must match the stored start-time line exactly, because BtnOk_Click
            // compares whole lines to decide whether anything changed.
            String sSmsFromValue = "6 WeekTimeStart=";

            if (this.TrbSmsMode.Value.Equals(1)) // Always On
            {
                sSmsFromValue += "00:00:00";
            }
            else if (this.TrbSmsMode.Value.Equals(3)) // Always Off
            {
                // With this value and the 00:00:00 end written by GetSmsToParameter, mode 3 stores
                // a start later than its end.
                sSmsFromValue += "23:59:59";
            }
            else
            {
                // The seconds are subtracted so the line always ends in :00; a picker at 14:30:45
                // gives "6 WeekTimeStart=14:30:00".
                sSmsFromValue +=  String.Format("{0:HH:mm:ss}", this.DtpSmsFrom.Value.AddSeconds(-this.DtpSmsFrom.Value.Second));
            }

            return sSmsFromValue;
        }

        /// <summary>
        /// Gets Sms To Parameter
        /// </summary>
        /// <returns>string for this parameter</returns>
        private string GetSmsToParameter()
        {
            String sSmsToValue = "7 WeekTimeEnd=";

            // Modes 1 and 3 both end at 00:00:00; only mode 2 takes the end time from DtpSmsTo.
            if (this.TrbSmsMode.Value.Equals(1) || this.TrbSmsMode.Value.Equals(3))
            {
                sSmsToValue += "00:00:00";
            }
            else
            {
                sSmsToValue += String.Format("{0:HH:mm:ss}", this.DtpSmsTo.Value.AddSeconds(-this.DtpSmsTo.Value.Second)); 
            }

            return sSmsToValue;
        }

        /// <summary>
        /// Gets Week-end Parameter
        /// </summary>
        /// <returns>string for this parameter</returns>
        private string GetWeekendParameter()
        {
            // Days are appended in ascending order 0..6, each preceded by a comma unless it is the
            // first, which is detected by the line still ending in "=". Sunday and Saturday
            // checked gives "...=0,6", Monday alone gives "...=1", and nothing checked leaves the
            // line ending in "=".
            string sWeekend = "8 Weekend 0:Sun...6:Sat.=";

            if (this.ChkSmsSunday.Checked)
            {
                sWeekend += "0";
            }

            if (this.ChkSmsMonday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "1";
            }

            if (this.ChkSmsTuesday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "2";
            }

            if (this.ChkSmsWednesday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "3";
            }

            if (this.ChkSmsThursday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "4";
            }

            if (this.ChkSmsFriday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "5";
            }

            if (this.ChkSmsSaturday.Checked)
            {
                if (!sWeekend.EndsWith("="))
                {
                    sWeekend += ",";
                }
                sWeekend += "6";
            }

            return sWeekend;
        }

        /// <summary>
        /// Sets Periode Values
        /// </summary>
        /// <param name="mode">mode value</param>
        private void SetPeriodeValues(int mode)
        {
            // Modes 1 and 3 reset both pickers to midnight and lock all time inputs; mode 2
            // unlocks them and keeps their values. Any other value changes nothing. Setting a
            // picker's Value raises its ValueChanged handler, which moves the matching slider to
            // 0.
            switch (mode)
            {
                case (1):

                    DtpSmsFrom.Value = DtpSmsFrom.Value.Date;
                    DtpSmsTo.Value = DtpSmsTo.Value.Date;

                    DtpSmsFrom.Enabled = false;
                    DtpSmsTo.Enabled = false;
                    TrbSmsFrom.Enabled = false;
                    TrbSmsTo.Enabled = false;
                    break;

                case (2):
                    DtpSmsFrom.Enabled = true;
                    DtpSmsTo.Enabled = true;
                    TrbSmsFrom.Enabled = true;
                    TrbSmsTo.Enabled = true;

                    break;

                case (3):
                    DtpSmsFrom.Value = DtpSmsFrom.Value.Date;
                    DtpSmsTo.Value = DtpSmsTo.Value.Date;

                    DtpSmsFrom.Enabled = false;
                    DtpSmsTo.Enabled = false;
                    TrbSmsFrom.Enabled = false;
                    TrbSmsTo.Enabled = false;
                    break;
            }
        }

        /// <summary>
        /// Translates all text controls
        /// </summary>
        private void Translate()
        {
            // Replaces the designer's built-in French captions with texts looked up by key in
            // Globals.Lang; FormSmsMode_Load calls it as its last step.
            Text = Globals.Lang.GetMsg("FormSmsModeTitle");

            LblSmsDestination.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsDestination");
            LblSmsDestinationHelp.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsDestinationHelp");
            GrpDestination.Text = Globals.Lang.GetMsg("FormSmsModeGrpDestination");

            ChkSmsSunday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsSunday");
            ChkSmsSaturday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsSaturday");
            ChkSmsFriday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsFriday");
            ChkSmsThursday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsThursday");
            ChkSmsWednesday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsWednesday");
            ChkSmsTuesday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsTuesday");
            ChkSmsMonday.Text = Globals.Lang.GetMsg("FormSmsModeChkSmsMonday");

            GrpSmsHolidays.Text = Globals.Lang.GetMsg("FormSmsModeGrpSmsHolidays");
            LblSmsFrom.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsFrom");
            LblSmsTo.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsTo");
            GrpSmsTimes.Text = Globals.Lang.GetMsg("FormSmsModeGrpSmsTimes");

            LblSmsModeWindows.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsModeWindows");
            LblSmsModeOff.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsModeOff");
            LblSmsModeOn.Text = Globals.Lang.GetMsg("FormSmsModeLblSmsModeOn");
            GrpSmsMode.Text = Globals.Lang.GetMsg("FormSmsModeGrpSmsMode");

            BtnOk.Text = Globals.Lang.GetMsg("btnOk");
        }

        /// <summary>
        /// BtnOk_Click event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            // Set by any of the four line updates below; only when it is true is the file written
            // and the test-message step reached.
            bool bNewDestination = false;
            string sNewSmsFromParameter = this.GetSmsFromParameter();
            string sNewSmsToParameter = this.GetSmsToParameter();
            string sNewWeekendParameter = this.GetWeekendParameter();

            // The destination is only rebuilt when the file has a destination line (index not -1)
            // and the box text differs from the stored destination.
            if (this.smsParameters.DestinationIndex != -1 &&
                !TxtSmsDestination.Text.Equals(smsParameters.Destination)) 
            {
                // Entries are comma separated with all spaces removed. Empty pieces are kept, so a
                // trailing comma or an empty box yields an empty entry that fails both patterns
                // and triggers the warning.
                string[] destinations = TxtSmsDestination.Text.Replace(" ","").Split(",".ToCharArray());
                List<string> validDestination = new List<string>();
                foreach (var dest in destinations)
                { 
                    // A phone number is an optional "+" followed by 10 to 14 digits. It gets
                    // @HostName, or @SmsServerName when HostName is empty, and is left out when
                    // both are empty. For example, "0791234567" with HostName "gw" becomes
                    // "0791234567@gw".
                    if (Regex.IsMatch(dest, @"^\+?\d{10,14}$"))
                    {
                        if (!String.IsNullOrEmpty(this.smsParameters.HostName))
                        {
                            validDestination.Add(String.Format("{0}@{1}", dest, this.smsParameters.HostName));
                        }
                        else
                        {
                            if (!String.IsNullOrEmpty(this.smsParameters.SmsServerName))
                            {
                                validDestination.Add(String.Format("{0}@{1}", dest, this.smsParameters.SmsServerName));
                            }
                        }
                    }
                    else if (Regex.IsMatch(dest, @"^[A-Z0-9._%+-]+@(?:[A-Z0-9-]+\.)+[A-Z]{2,4}$", RegexOptions.IgnoreCase) )
                    {
                        // Entries matching the case-insensitive e-mail pattern are kept unchanged.
                        validDestination.Add(dest);
                    }
                    else
                    {
                        MessageBox.Show(Globals.Lang.GetMsg("FormSmsModeDestinationError"),
                                  Globals.Lang.GetMsg("FormSmsModeTitle"),
                                  MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        
                        // BtnOk has DialogResult OK, so the click would otherwise close the form;
                        // resetting to None keeps it open for correction. Returning here leaves
                        // every parameter line and the file untouched.
                        DialogResult = System.Windows.Forms.DialogResult.None;
                        return;
                    }
                }

                string sNewDestination = validDestination.Count == 0 ? string.Empty : String.Format("4 ALL Input Send To={0}", String.Join(", ", validDestination.ToArray()));

                if (!String.IsNullOrEmpty(sNewDestination))
                {
                    bNewDestination = true;
                    this.smsParameters.SmsParamLines[this.smsParameters.DestinationIndex] = sNewDestination;
                }
            }

            // Each of the three time and weekend lines is replaced only if the file has it (index
            // not -1) and the freshly built text differs from the stored line.
            if (this.smsParameters.SmsStartTimeIndex != -1 &&
                !sNewSmsFromParameter.Equals(smsParameters.SmsParamLines[this.smsParameters.SmsStartTimeIndex]))
            {
                bNewDestination = true;
                this.smsParameters.SmsParamLines[this.smsParameters.SmsStartTimeIndex] = sNewSmsFromParameter;
            }

            if (this.smsParameters.SmsEndTimeIndex != -1 &&
                !sNewSmsToParameter.Equals(smsParameters.SmsParamLines[this.smsParameters.SmsEndTimeIndex]))
            {
                bNewDestination = true;
                this.smsParameters.SmsParamLines[this.smsParameters.SmsEndTimeIndex] = sNewSmsToParameter;
            }

            if (this.smsParameters.SmsWeekendIndex != -1 &&
                !sNewWeekendParameter.Equals(smsParameters.SmsParamLines[this.smsParameters.SmsWeekendIndex]))
            {
                bNewDestination = true;
                this.smsParameters.SmsParamLines[this.smsParameters.SmsWeekendIndex] = sNewWeekendParameter;
            }

            if (bNewDestination)
            {
                // Writes every line, changed or not, back to the file the parameters came from.
                FileHelper.WriteAllLines(this.smsFilePath, this.smsParameters.SmsParamLines, SmsParameters.DEFAULT_ENCODING); 
                bool bSendMessage = false;
                switch (TrbSmsMode.Value)
                { 
                    case (1):
                        break;

                    case (2):
                        // Mode 2 checks whether the current moment falls in today's window, using
                        // only the pickers' time of day.
                        DateTime now = DateTime.Now;
                        DateTime nowAtMidnight = now.Date;
                        // A start after the end means the window crosses midnight. For 22:00 to
                        // 06:00, 23:15 passes the start test and 05:00 passes the end test, while
                        // 12:00 fails both. Otherwise both bounds must hold: 08:00 to 17:00 is
                        // active at 12:00. Times equal to a bound count as inside.
                        if (DtpSmsFrom.Value.TimeOfDay > DtpSmsTo.Value.TimeOfDay)
                        {
                            bSendMessage = (now <= nowAtMidnight.Add(DtpSmsTo.Value.TimeOfDay) || now >= nowAtMidnight.Add(DtpSmsFrom.Value.TimeOfDay));
                        }
                        else
                            bSendMessage = (now >= nowAtMidnight.Add(DtpSmsFrom.Value.TimeOfDay) && now <= nowAtMidnight.Add(DtpSmsTo.Value.TimeOfDay));

                        break;
                    
                    case (3):
                        break;

                }

                // The test offer is made always in mode 1, in mode 2 only inside the window, and
                // never in mode 3. The question defaults to its second button.
                if (TrbSmsMode.Value.Equals(1) || bSendMessage)
                {
                    if (DialogResult.Yes.Equals(MessageBox.Show(Globals.Lang.GetMsg("FormSmsModeTestQuestion"), Globals.Lang.GetMsg("FormSmsModeTestTitle"),
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)))
                    {
                        // The message is one string of fields, each followed by "%\t" and the last
                        // by "%\n". It carries a fixed marker and then this form's connection
                        // properties in a fixed order.
                        Globals.DbConnector.SendSmsMail("0%\tMde%\t" + this.BinDir + "%\t" + ServerIp + "%\t" + ServerPort + "%\t" + DncnetPath + "%\t" + MachineId + "%\n");
                    }
                }
            }
        }

        /// <summary>
        /// FormSmsMode_Load event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events argument</param>
        private void FormSmsMode_Load(object sender, EventArgs e)
        {
            // The pickers show hours and minutes only; any seconds they still carry are stripped
            // when the lines are built.
            DtpSmsFrom.Format = DateTimePickerFormat.Custom;
            DtpSmsFrom.CustomFormat = "HH:mm"; 

            DtpSmsTo.Format = DateTimePickerFormat.Custom;
            DtpSmsTo.CustomFormat = "HH:mm"; 

            DisplayWeekendValues(smsParameters.SmsWeekend);

            // OK stays disabled when the stored destination is not valid, so nothing can be saved
            // from this form in that case.
            this.BtnOk.Enabled = smsParameters.DestinationValid;

            // TrackBar throws ArgumentOutOfRangeException for values outside its 1..3 range.
            // Setting Value in code does not raise Scroll, so the time inputs are locked or
            // unlocked by the explicit call below.
            TrbSmsMode.Value = smsParameters.SmsMode;
            // Runs before the stored times are loaded, so the stored start and end replace its
            // midnight reset rather than being overwritten by it.
            SetPeriodeValues(smsParameters.SmsMode);

            // DateTime.MinValue marks a time that was not found; the picker then keeps its current
            // value.
            if (!smsParameters.SmsStartTime.Equals(DateTime.MinValue))
            {
                DtpSmsFrom.Value = smsParameters.SmsStartTime;
            }

            if (!smsParameters.SmsEndTime.Equals(DateTime.MinValue))
            {
                DtpSmsTo.Value = smsParameters.SmsEndTime;
            }

            TxtSmsDestination.Text = smsParameters.Destination;

            Translate();
            
        }

        /// <summary>
        /// DtpSmsFrom_ValueChanged event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void DtpSmsFrom_ValueChanged(object sender, EventArgs e)
        {
            // Converts the picker to minutes since midnight for the 0..1440 slider: 13:45 gives
            // 13*60+45 = 825. The seconds term is integer division and adds 0 for any second
            // 0..59. Invalidate makes GrpSmsTimes_Paint redraw the bar.
            TrbSmsFrom.Value = DtpSmsFrom.Value.Hour*60 + DtpSmsFrom.Value.Minute + DtpSmsFrom.Value.Second/60;
            GrpSmsTimes.Invalidate();
        }

        /// <summary>
        /// DtpSmsTo_ValueChanged event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void DtpSmsTo_ValueChanged(object sender, EventArgs e)
        {
            // Same conversion for the end time, e.g. 06:30 gives 390.
            TrbSmsTo.Value = DtpSmsTo.Value.Hour * 60 + DtpSmsTo.Value.Minute + DtpSmsTo.Value.Second / 60;
            GrpSmsTimes.Invalidate();

        }

        /// <summary>
        /// TrbSmsFrom_Scroll event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void TrbSmsFrom_Scroll(object sender, EventArgs e)
        {
            // Rebuilds the time from the picker's own date plus the slider's minutes, so slider
            // 825 sets 13:45:00. The change raises DtpSmsFrom_ValueChanged, which writes the same
            // minute count back to the slider.
            DtpSmsFrom.Value = DtpSmsFrom.Value.Date.AddMinutes(TrbSmsFrom.Value);
            GrpSmsTimes.Invalidate();

        }

        /// <summary>
        /// TrbSmsTo_Scroll event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void TrbSmsTo_Scroll(object sender, EventArgs e)
        {
            // Same rebuild for the end time; DtpSmsTo_ValueChanged then syncs the slider back.
            DtpSmsTo.Value = DtpSmsTo.Value.Date.AddMinutes(TrbSmsTo.Value);
            GrpSmsTimes.Invalidate();

        }

        /// <summary>
        /// TrbSmsMode_Scroll event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events arguments</param>
        private void TrbSmsMode_Scroll(object sender, EventArgs e)
        {
            // Runs on each user move of the mode slider, since Scroll is raised only by user
            // interaction.
            SetPeriodeValues(TrbSmsMode.Value);

            switch (TrbSmsMode.Value)
            { 
                case (1):
                    DtpSmsFrom.Value = DtpSmsFrom.Value.Date;
                    DtpSmsTo.Value = DtpSmsTo.Value.Date;

                    DtpSmsFrom.Enabled = false;
                    DtpSmsTo.Enabled = false;
                    TrbSmsFrom.Enabled = false;
                    TrbSmsTo.Enabled = false;
                    break;

                case (2):
                    DateTime currentTime = DateTime.Now;
                    // Mode 2 starts the window at the current time without seconds (09:17:42
                    // becomes 09:17:00) and ends it at the start of the next day, which the end
                    // slider shows as 0. Because the start is then later than the end, the bar is
                    // drawn as a window crossing midnight.
                    DtpSmsFrom.Value = currentTime.AddSeconds(-currentTime.Second);
                    DtpSmsTo.Value = currentTime.Date.AddDays(1);

                    DtpSmsFrom.Enabled = true;
                    DtpSmsTo.Enabled = true;
                    TrbSmsFrom.Enabled = true;
                    TrbSmsTo.Enabled = true;
                    break;

                case (3):
                    DtpSmsFrom.Value = DtpSmsFrom.Value.Date;
                    DtpSmsTo.Value = DtpSmsTo.Value.Date;

                    DtpSmsFrom.Enabled = false;
                    DtpSmsTo.Enabled = false;
                    TrbSmsFrom.Enabled = false;
                    TrbSmsTo.Enabled = false;

                    break;
            }

            // Repaints so the bar reflects the new mode and times.
            GrpSmsTimes.Invalidate();
        }

        /// <summary>
        /// GrpSmsTimes_Paint event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">paint events arguments</param>
        private void GrpSmsTimes_Paint(object sender, PaintEventArgs e)
        {
            // The three hour labels are hidden in the designer, so their texts are drawn here at
            // the labels' positions and in their fonts.
            SolidBrush sb = new SolidBrush(Color.Black);
            StringFormat drawFormat = new StringFormat();

            e.Graphics.DrawString("00:00", LblBeginDay.Font, sb, LblBeginDay.Location.X, LblBeginDay.Location.Y, drawFormat);
            e.Graphics.DrawString("12:00", LblTwelve.Font, sb, LblTwelve.Location.X, LblTwelve.Location.Y, drawFormat);
            e.Graphics.DrawString("24:00", LblEndDay.Font, sb, LblEndDay.Location.X, LblEndDay.Location.Y, drawFormat);

            sb.Dispose();

            Point beginDayLabelLocation = LblBeginDay.Location;

            Point endDayLabelLocation = LblEndDay.Location;


            // The bar runs at mid-height of the 00:00 label.
            int yPos = beginDayLabelLocation.Y + LblBeginDay.Size.Height / 2;

            // Horizontal offset added to every x coordinate of the bar.
            int leftPos = 16;

            Pen gdiPen = new Pen(Color.FromArgb(255, 255, 0, 0), 4);

            // Maps minutes to pixels across the span between the 00:00 and 24:00 labels,
            // multiplying before dividing to keep integer precision. With the designer positions
            // 111 and 567 (456 px) and a start of 360 (06:00): 111 + 16 + 456*360/1440 = 241.
            int startPoint = beginDayLabelLocation.X + leftPos + (endDayLabelLocation.X - beginDayLabelLocation.X) * TrbSmsFrom.Value / TrbSmsFrom.Maximum;

            int endPoint = beginDayLabelLocation.X + leftPos + (endDayLabelLocation.X - beginDayLabelLocation.X) * TrbSmsTo.Value / TrbSmsTo.Maximum;

            // Mode 1 fills the whole day whatever the sliders show.
            if (TrbSmsMode.Value.Equals(1))
            {
                e.Graphics.DrawLine(gdiPen, beginDayLabelLocation.X + leftPos, yPos, endDayLabelLocation.X + leftPos, yPos);
            }
            else
            {
                // A window crossing midnight is drawn as two bars, 6 px above and below the centre
                // line: start to end of day on top, start of day to end below. In mode 3 both
                // sliders sit at 0, so the single line below has zero length.
                if (TrbSmsFrom.Value > TrbSmsTo.Value)
                {
                    e.Graphics.DrawLine(gdiPen, startPoint, yPos - 6, endDayLabelLocation.X + leftPos, yPos - 6);

                    e.Graphics.DrawLine(gdiPen, beginDayLabelLocation.X + leftPos, yPos + 6, endPoint, yPos + 6);
                }
                else
                {
                    e.Graphics.DrawLine(gdiPen, startPoint, yPos, endPoint, yPos);
                }
            }
        }

        /// <summary>
        /// btnSelect_Click event
        /// </summary>
        /// <param name="sender">sender object</param>
        /// <param name="e">events argument</param>
        private void btnSelect_Click(object sender, EventArgs e)
        {
            // The selector receives BinDir and the current text. On OK, its ActDestination
            // replaces the box text, which BtnOk_Click validates later. The using block disposes
            // the dialog either way.
            using (FormSelectSmsDestination formSelectSmsDestination = new FormSelectSmsDestination())
            {
                formSelectSmsDestination.BinDir = this.BinDir;
                formSelectSmsDestination.ActDestination = TxtSmsDestination.Text;

                if (formSelectSmsDestination.ShowDialog(this).Equals(DialogResult.OK))
                {
                    TxtSmsDestination.Text = formSelectSmsDestination.ActDestination;
                }
            }
        }

        /// <summary>
        /// Releases the resources used by the Form.
        /// </summary>
        /// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer component container when present, then lets Form release the
            // controls.
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private IContainer components;
        private Button BtnOk;
        private Label LblSmsFrom;
        private DateTimePicker DtpSmsFrom;
        private Label LblSmsTo;
        private DateTimePicker DtpSmsTo;
        private Label LblSmsModeOn;
        private TextBox TxtSmsDestination;
        /// <summary>
        /// Minutes since midnight, 0 to 1440, kept in step with DtpSmsFrom; TrbSmsTo does the same
        /// for DtpSmsTo.
        /// </summary>
        private TrackBar TrbSmsFrom;
        private TrackBar TrbSmsTo;
        /// <summary>
        /// Hidden at run time; GrpSmsTimes_Paint uses only its location, size and font, as it does
        /// for LblTwelve and LblEndDay.
        /// </summary>
        private Label LblBeginDay;
        private Label LblTwelve;
        private Label LblEndDay;
        private GroupBox GrpSmsMode;
        private GroupBox GrpSmsTimes;
        private Label LblSmsModeWindows;
        private Label LblSmsModeOff;
        /// <summary>
        /// Limited to 1..3 in InitializeComponent; its value selects how the time lines are built
        /// and whether a test message is offered.
        /// </summary>
        private TrackBar TrbSmsMode;
        private GroupBox GrpSmsHolidays;
        private CheckBox ChkSmsSunday;
        private CheckBox ChkSmsSaturday;
        private CheckBox ChkSmsFriday;
        private CheckBox ChkSmsThursday;
        private CheckBox ChkSmsWednesday;
        private CheckBox ChkSmsTuesday;
        private CheckBox ChkSmsMonday;
        private GroupBox GrpDestination;
        private Label LblSmsDestinationHelp;
        private Label LblSmsDestination;
        private Button btnSelect;

        /// <summary>
        /// Creates and lays out the controls of the form.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSmsMode));
            this.BtnOk = new Button();
            this.LblSmsFrom = new Label();
            this.DtpSmsFrom = new DateTimePicker();
            this.LblSmsTo = new Label();
            this.DtpSmsTo = new DateTimePicker();
            this.LblSmsModeOn = new Label();
            this.TxtSmsDestination = new TextBox();
            this.TrbSmsFrom = new TrackBar();
            this.TrbSmsTo = new TrackBar();
            this.LblBeginDay = new Label();
            this.LblTwelve = new Label();
            this.LblEndDay = new Label();
            this.GrpSmsMode = new GroupBox();
            this.LblSmsModeWindows = new Label();
            this.LblSmsModeOff = new Label();
            this.TrbSmsMode = new TrackBar();
            this.GrpSmsTimes = new GroupBox();
            this.GrpSmsHolidays = new GroupBox();
            this.ChkSmsSunday = new CheckBox();
            this.ChkSmsSaturday = new CheckBox();
            this.ChkSmsFriday = new CheckBox();
            this.ChkSmsThursday = new CheckBox();
            this.ChkSmsWednesday = new CheckBox();
            this.ChkSmsTuesday = new CheckBox();
            this.ChkSmsMonday = new CheckBox();
            this.GrpDestination = new GroupBox();
            this.btnSelect = new Button();
            this.LblSmsDestination = new Label();
            this.LblSmsDestinationHelp = new Label();
            ((ISupportInitialize)(this.TrbSmsFrom)).BeginInit();
            ((ISupportInitialize)(this.TrbSmsTo)).BeginInit();
            this.GrpSmsMode.SuspendLayout();
            ((ISupportInitialize)(this.TrbSmsMode)).BeginInit();
            this.GrpSmsTimes.SuspendLayout();
            this.GrpSmsHolidays.SuspendLayout();
            this.GrpDestination.SuspendLayout();
            this.SuspendLayout();
            // 
            // BtnOk
            // 
            this.BtnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.BtnOk.DialogResult = DialogResult.OK;
            this.BtnOk.Location = new Point(683, 286);
            this.BtnOk.Name = "BtnOk";
            this.BtnOk.Size = new Size(81, 27);
            this.BtnOk.TabIndex = 4;
            this.BtnOk.Text = "Ok";
            this.BtnOk.UseVisualStyleBackColor = true;
            this.BtnOk.Click += new EventHandler(this.BtnOk_Click);
            // 
            // LblSmsFrom
            // 
            this.LblSmsFrom.AutoSize = true;
            this.LblSmsFrom.Location = new Point(6, 25);
            this.LblSmsFrom.Name = "LblSmsFrom";
            this.LblSmsFrom.Size = new Size(39, 13);
            this.LblSmsFrom.TabIndex = 0;
            this.LblSmsFrom.Text = "Début:";
            // 
            // DtpSmsFrom
            // 
            this.DtpSmsFrom.Location = new Point(9, 41);
            this.DtpSmsFrom.Name = "DtpSmsFrom";
            this.DtpSmsFrom.ShowUpDown = true;
            this.DtpSmsFrom.Size = new Size(99, 20);
            this.DtpSmsFrom.TabIndex = 1;
            this.DtpSmsFrom.ValueChanged += new EventHandler(this.DtpSmsFrom_ValueChanged);
            // 
            // LblSmsTo
            // 
            this.LblSmsTo.AutoSize = true;
            this.LblSmsTo.Location = new Point(6, 92);
            this.LblSmsTo.Name = "LblSmsTo";
            this.LblSmsTo.Size = new Size(24, 13);
            this.LblSmsTo.TabIndex = 6;
            this.LblSmsTo.Text = "Fin:";
            // 
            // DtpSmsTo
            // 
            this.DtpSmsTo.Location = new Point(9, 108);
            this.DtpSmsTo.Name = "DtpSmsTo";
            this.DtpSmsTo.ShowUpDown = true;
            this.DtpSmsTo.Size = new Size(99, 20);
            this.DtpSmsTo.TabIndex = 7;
            this.DtpSmsTo.ValueChanged += new EventHandler(this.DtpSmsTo_ValueChanged);
            // 
            // LblSmsModeOn
            // 
            this.LblSmsModeOn.AutoSize = true;
            this.LblSmsModeOn.Location = new Point(53, 108);
            this.LblSmsModeOn.Name = "LblSmsModeOn";
            this.LblSmsModeOn.Size = new Size(23, 13);
            this.LblSmsModeOn.TabIndex = 3;
            this.LblSmsModeOn.Text = "ON";
            // 
            // TxtSmsDestination
            // 
            this.TxtSmsDestination.Location = new Point(88, 26);
            this.TxtSmsDestination.Name = "TxtSmsDestination";
            this.TxtSmsDestination.Size = new Size(318, 20);
            this.TxtSmsDestination.TabIndex = 1;
            // 
            // TrbSmsFrom
            // 
            this.TrbSmsFrom.LargeChange = 60;
            this.TrbSmsFrom.Location = new Point(114, 29);
            this.TrbSmsFrom.Maximum = 1440;
            this.TrbSmsFrom.Name = "TrbSmsFrom";
            this.TrbSmsFrom.Size = new Size(482, 45);
            this.TrbSmsFrom.SmallChange = 15;
            this.TrbSmsFrom.TabIndex = 2;
            this.TrbSmsFrom.TickFrequency = 120;
            this.TrbSmsFrom.TickStyle = TickStyle.Both;
            this.TrbSmsFrom.Scroll += new EventHandler(this.TrbSmsFrom_Scroll);
            // 
            // TrbSmsTo
            // 
            this.TrbSmsTo.LargeChange = 60;
            this.TrbSmsTo.Location = new Point(114, 97);
            this.TrbSmsTo.Maximum = 1440;
            this.TrbSmsTo.Name = "TrbSmsTo";
            this.TrbSmsTo.Size = new Size(482, 45);
            this.TrbSmsTo.SmallChange = 15;
            this.TrbSmsTo.TabIndex = 8;
            this.TrbSmsTo.TickFrequency = 120;
            this.TrbSmsTo.TickStyle = TickStyle.Both;
            this.TrbSmsTo.Scroll += new EventHandler(this.TrbSmsTo_Scroll);
            // 
            // LblBeginDay
            // 
            this.LblBeginDay.AutoSize = true;
            this.LblBeginDay.Location = new Point(111, 78);
            this.LblBeginDay.Name = "LblBeginDay";
            this.LblBeginDay.Size = new Size(34, 13);
            this.LblBeginDay.TabIndex = 3;
            this.LblBeginDay.Text = "00:00";
            this.LblBeginDay.Visible = false;
            // 
            // LblTwelve
            // 
            this.LblTwelve.AutoSize = true;
            this.LblTwelve.Location = new Point(339, 78);
            this.LblTwelve.Name = "LblTwelve";
            this.LblTwelve.Size = new Size(34, 13);
            this.LblTwelve.TabIndex = 4;
            this.LblTwelve.Text = "12:00";
            this.LblTwelve.Visible = false;
            // 
            // LblEndDay
            // 
            this.LblEndDay.AutoSize = true;
            this.LblEndDay.Location = new Point(567, 78);
            this.LblEndDay.Name = "LblEndDay";
            this.LblEndDay.Size = new Size(34, 13);
            this.LblEndDay.TabIndex = 5;
            this.LblEndDay.Text = "24:00";
            this.LblEndDay.Visible = false;
            // 
            // GrpSmsMode
            // 
            this.GrpSmsMode.Controls.Add(this.LblSmsModeWindows);
            this.GrpSmsMode.Controls.Add(this.LblSmsModeOff);
            this.GrpSmsMode.Controls.Add(this.TrbSmsMode);
            this.GrpSmsMode.Controls.Add(this.LblSmsModeOn);
            this.GrpSmsMode.Location = new Point(12, 12);
            this.GrpSmsMode.Name = "GrpSmsMode";
            this.GrpSmsMode.Size = new Size(130, 151);
            this.GrpSmsMode.TabIndex = 0;
            this.GrpSmsMode.TabStop = false;
            this.GrpSmsMode.Text = "Mode";
            // 
            // LblSmsModeWindows
            // 
            this.LblSmsModeWindows.AutoSize = true;
            this.LblSmsModeWindows.Location = new Point(53, 70);
            this.LblSmsModeWindows.Name = "LblSmsModeWindows";
            this.LblSmsModeWindows.Size = new Size(43, 13);
            this.LblSmsModeWindows.TabIndex = 2;
            this.LblSmsModeWindows.Text = "Période";
            // 
            // LblSmsModeOff
            // 
            this.LblSmsModeOff.AutoSize = true;
            this.LblSmsModeOff.Location = new Point(53, 29);
            this.LblSmsModeOff.Name = "LblSmsModeOff";
            this.LblSmsModeOff.Size = new Size(27, 13);
            this.LblSmsModeOff.TabIndex = 1;
            this.LblSmsModeOff.Text = "OFF";
            // 
            // TrbSmsMode
            // 
            this.TrbSmsMode.Location = new Point(6, 24);
            this.TrbSmsMode.Maximum = 3;
            this.TrbSmsMode.Minimum = 1;
            this.TrbSmsMode.Name = "TrbSmsMode";
            this.TrbSmsMode.Orientation = Orientation.Vertical;
            this.TrbSmsMode.Size = new Size(45, 104);
            this.TrbSmsMode.TabIndex = 0;
            this.TrbSmsMode.Value = 2;
            this.TrbSmsMode.Scroll += new EventHandler(this.TrbSmsMode_Scroll);
            // 
            // GrpSmsTimes
            // 
            this.GrpSmsTimes.Controls.Add(this.LblSmsFrom);
            this.GrpSmsTimes.Controls.Add(this.DtpSmsFrom);
            this.GrpSmsTimes.Controls.Add(this.LblEndDay);
            this.GrpSmsTimes.Controls.Add(this.LblSmsTo);
            this.GrpSmsTimes.Controls.Add(this.LblTwelve);
            this.GrpSmsTimes.Controls.Add(this.DtpSmsTo);
            this.GrpSmsTimes.Controls.Add(this.LblBeginDay);
            this.GrpSmsTimes.Controls.Add(this.TrbSmsFrom);
            this.GrpSmsTimes.Controls.Add(this.TrbSmsTo);
            this.GrpSmsTimes.Location = new Point(148, 12);
            this.GrpSmsTimes.Name = "GrpSmsTimes";
            this.GrpSmsTimes.Size = new Size(614, 151);
            this.GrpSmsTimes.TabIndex = 1;
            this.GrpSmsTimes.TabStop = false;
            this.GrpSmsTimes.Text = "Période d'activation des messages";
            this.GrpSmsTimes.Paint += new PaintEventHandler(this.GrpSmsTimes_Paint);
            // 
            // GrpSmsHolidays
            // 
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsSunday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsSaturday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsFriday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsThursday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsWednesday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsTuesday);
            this.GrpSmsHolidays.Controls.Add(this.ChkSmsMonday);
            this.GrpSmsHolidays.Location = new Point(12, 169);
            this.GrpSmsHolidays.Name = "GrpSmsHolidays";
            this.GrpSmsHolidays.Size = new Size(750, 46);
            this.GrpSmsHolidays.TabIndex = 2;
            this.GrpSmsHolidays.TabStop = false;
            this.GrpSmsHolidays.Text = "Définition des jours fériés";
            // 
            // ChkSmsSunday
            // 
            this.ChkSmsSunday.AutoSize = true;
            this.ChkSmsSunday.Location = new Point(670, 23);
            this.ChkSmsSunday.Name = "ChkSmsSunday";
            this.ChkSmsSunday.Size = new Size(74, 17);
            this.ChkSmsSunday.TabIndex = 6;
            this.ChkSmsSunday.Text = "Dimanche";
            this.ChkSmsSunday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsSaturday
            // 
            this.ChkSmsSaturday.AutoSize = true;
            this.ChkSmsSaturday.Location = new Point(560, 23);
            this.ChkSmsSaturday.Name = "ChkSmsSaturday";
            this.ChkSmsSaturday.Size = new Size(61, 17);
            this.ChkSmsSaturday.TabIndex = 5;
            this.ChkSmsSaturday.Text = "Samedi";
            this.ChkSmsSaturday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsFriday
            // 
            this.ChkSmsFriday.AutoSize = true;
            this.ChkSmsFriday.Location = new Point(450, 23);
            this.ChkSmsFriday.Name = "ChkSmsFriday";
            this.ChkSmsFriday.Size = new Size(68, 17);
            this.ChkSmsFriday.TabIndex = 4;
            this.ChkSmsFriday.Text = "Vendredi";
            this.ChkSmsFriday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsThursday
            // 
            this.ChkSmsThursday.AutoSize = true;
            this.ChkSmsThursday.Location = new Point(340, 23);
            this.ChkSmsThursday.Name = "ChkSmsThursday";
            this.ChkSmsThursday.Size = new Size(51, 17);
            this.ChkSmsThursday.TabIndex = 3;
            this.ChkSmsThursday.Text = "Jeudi";
            this.ChkSmsThursday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsWednesday
            // 
            this.ChkSmsWednesday.AutoSize = true;
            this.ChkSmsWednesday.Location = new Point(230, 23);
            this.ChkSmsWednesday.Name = "ChkSmsWednesday";
            this.ChkSmsWednesday.Size = new Size(67, 17);
            this.ChkSmsWednesday.TabIndex = 2;
            this.ChkSmsWednesday.Text = "Mercredi";
            this.ChkSmsWednesday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsTuesday
            // 
            this.ChkSmsTuesday.AutoSize = true;
            this.ChkSmsTuesday.Location = new Point(120, 23);
            this.ChkSmsTuesday.Name = "ChkSmsTuesday";
            this.ChkSmsTuesday.Size = new Size(52, 17);
            this.ChkSmsTuesday.TabIndex = 1;
            this.ChkSmsTuesday.Text = "Mardi";
            this.ChkSmsTuesday.UseVisualStyleBackColor = true;
            // 
            // ChkSmsMonday
            // 
            this.ChkSmsMonday.AutoSize = true;
            this.ChkSmsMonday.Location = new Point(10, 23);
            this.ChkSmsMonday.Name = "ChkSmsMonday";
            this.ChkSmsMonday.Size = new Size(52, 17);
            this.ChkSmsMonday.TabIndex = 0;
            this.ChkSmsMonday.Text = "Lundi";
            this.ChkSmsMonday.UseVisualStyleBackColor = true;
            // 
            // GrpDestination
            // 
            this.GrpDestination.Controls.Add(this.btnSelect);
            this.GrpDestination.Controls.Add(this.LblSmsDestination);
            this.GrpDestination.Controls.Add(this.LblSmsDestinationHelp);
            this.GrpDestination.Controls.Add(this.TxtSmsDestination);
            this.GrpDestination.Location = new Point(12, 221);
            this.GrpDestination.Name = "GrpDestination";
            this.GrpDestination.Size = new Size(750, 59);
            this.GrpDestination.TabIndex = 3;
            this.GrpDestination.TabStop = false;
            this.GrpDestination.Text = "Adresse Email ou numéro de téléphone";
            // 
            // btnSelect
            // 
            this.btnSelect.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnSelect.BackgroundImage = ((Image)(resources.GetObject("btnSelect.BackgroundImage")));
            this.btnSelect.BackgroundImageLayout = ImageLayout.Stretch;
            this.btnSelect.Location = new Point(412, 18);
            this.btnSelect.Name = "btnSelect";
            this.btnSelect.Size = new Size(35, 33);
            this.btnSelect.TabIndex = 2;
            this.btnSelect.UseVisualStyleBackColor = true;
            this.btnSelect.Click += new EventHandler(this.btnSelect_Click);
            // 
            // LblSmsDestination
            // 
            this.LblSmsDestination.AutoSize = true;
            this.LblSmsDestination.Location = new Point(6, 29);
            this.LblSmsDestination.Name = "LblSmsDestination";
            this.LblSmsDestination.Size = new Size(63, 13);
            this.LblSmsDestination.TabIndex = 0;
            this.LblSmsDestination.Text = "Destination:";
            // 
            // LblSmsDestinationHelp
            // 
            this.LblSmsDestinationHelp.AutoSize = true;
            this.LblSmsDestinationHelp.ForeColor = Color.Gray;
            this.LblSmsDestinationHelp.Location = new Point(453, 29);
            this.LblSmsDestinationHelp.Name = "LblSmsDestinationHelp";
            this.LblSmsDestinationHelp.Size = new Size(253, 13);
            this.LblSmsDestinationHelp.TabIndex = 3;
            this.LblSmsDestinationHelp.Text = "Format: 0791234567 ou nom.prenom@hostname.example";
            // 
            // FormSmsMode
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(776, 325);
            this.Controls.Add(this.GrpDestination);
            this.Controls.Add(this.GrpSmsHolidays);
            this.Controls.Add(this.GrpSmsTimes);
            this.Controls.Add(this.GrpSmsMode);
            this.Controls.Add(this.BtnOk);
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MaximumSize = new Size(792, 363);
            this.MinimizeBox = false;
            this.MinimumSize = new Size(792, 363);
            this.Name = "FormSmsMode";
            this.ShowInTaskbar = false;
            this.Text = "Paramètres des messages d'alarme";
            this.Load += new EventHandler(this.FormSmsMode_Load);
            ((ISupportInitialize)(this.TrbSmsFrom)).EndInit();
            ((ISupportInitialize)(this.TrbSmsTo)).EndInit();
            this.GrpSmsMode.ResumeLayout(false);
            this.GrpSmsMode.PerformLayout();
            ((ISupportInitialize)(this.TrbSmsMode)).EndInit();
            this.GrpSmsTimes.ResumeLayout(false);
            this.GrpSmsTimes.PerformLayout();
            this.GrpSmsHolidays.ResumeLayout(false);
            this.GrpSmsHolidays.PerformLayout();
            this.GrpDestination.ResumeLayout(false);
            this.GrpDestination.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
