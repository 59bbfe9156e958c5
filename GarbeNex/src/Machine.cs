/*
 * Represents one machine as a WinForms control whose state and cause come from a per-machine
 * status log and are passed to listeners through StateChanged. The constructor copies identity
 * from a MainMachine and, for MDE machines, the address, port and a line count. InitState then
 * reads the status log file through GetStatusLog, derives the state and cause from it and hands
 * them to the virtual SetState. Later UDP messages can be merged into the held log by GetStatusLog
 * with isUdpState set, without rereading the file. Server must be set before GetStatusLog or
 * GetDatas4715 reads or merges anything. When nothing usable is read, both methods replace their
 * array with 100 null entries.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using brideRia;
using syreTix;
using System.ComponentModel;
using System.Text;
using System.Linq;

namespace GarbeNex
{
    public class Machine : UserControl
    {
        protected bool leftBtnOn;
        protected ToolTip toolTip;
        protected int fState;
        protected int fCause;
        /// <summary>
        /// Lines of the status log, read by fixed index. After a failed or stale read it is a
        /// 100-entry array of nulls, which InitState parses as state 0 and cause 0.
        /// </summary>
        protected string[] fStatusLog;
        protected string[] fDatas4715;
        protected MainMachine fMainMachine;
        protected Server fServer;
        protected int fId;
        protected ContextMenuStrip fContextMenuStrip;
        protected string fMdeIpAdress;
        protected int fMdePort;
        /// <summary>
        /// Number of leading lines that GetDatas4715 skips in the 4715 file. It comes from
        /// DncParams[19] and stays 0 when that entry is absent or does not parse.
        /// </summary>
        protected int fDncLnfrn;
        /// <summary>
        /// True only while InitState runs, so read errors in GetStatusLog go to the start-error log
        /// instead of the normal log.
        /// </summary>
        protected bool fIsInInitState;

        public delegate void StateChangedHandler(Machine sender, int state, int cause);

        public event StateChangedHandler StateChanged;
        public int State { get { return fState; } }
        public int Cause { get { return fCause; } }
        public string[] StatusLog { get { return fStatusLog; } }
        public string[] Datas4715 { get { return fDatas4715; } }
        public MainMachine MainMachine { get { return fMainMachine; } }
        public Server Server { get { return fServer; } set { fServer = value; } }
        public int Id { get { return fId; } }
        public string MdeIpAdress { get { return fMdeIpAdress; } }
        public int MdePort { get { return fMdePort; } }
        public int DncLnfrn { get { return fDncLnfrn; } }
        public string DncDescription { get { return description; } }
        protected string description = string.Empty;
        /// <summary>
        /// Newest timestamp accepted from the status file. A file whose trailing timestamp is older
        /// than this is treated as stale.
        /// </summary>
        private DateTime fOldTimeStamp = DateTime.MinValue;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The error flag makes any code that calls this constructor fail to compile.
        /// </summary>
        [Obsolete("Designer only", true)]
        public Machine() { }

        public Machine(MainMachine mainMachine)
        {
            InitializeComponent();
            leftBtnOn = false;
            this.fMainMachine = mainMachine;
            this.Name = mainMachine.Name;
            this.fId = mainMachine.MachineID;
            this.description = mainMachine.DncDescription;
            // The MDE fields are filled only here. Without them MdeIpAdress stays null, and both
            // file readers return true without reading any file.
            if (mainMachine.IsMde)
            {
                this.fMdeIpAdress = mainMachine.MdeParams[1];
                // A port that does not parse leaves fMdePort at 0.
                int.TryParse(mainMachine.MdeParams[2], out this.fMdePort);
                if (mainMachine.DncParams.Length >= 20)
                {
                    int.TryParse(mainMachine.DncParams[19], out this.fDncLnfrn);
                }
            }
        }

        public virtual void InitState(ToolTip aToolTip)
        {
            this.fIsInInitState = true;
            try
            {
                // Passing isUdpState as false forces a read of the status file.
                GetStatusLog(false, false, new string[0]);
                toolTip = aToolTip;
                string[] causeEvents;
                // The cause is the first space-separated token of field 7 with spaces and dots
                // trimmed, so "12. 3" gives 12. A token that does not parse leaves fCause at 0.
                if (!string.IsNullOrEmpty(fStatusLog[7]))
                {
                    causeEvents = fStatusLog[7].Split(' ');
                }
                else
                {
                    causeEvents = new string[] { };
                }
                fCause = 0;
                if (causeEvents.Length > 0)
                {
                    int.TryParse(causeEvents[0].Trim(' ', '.'), out fCause);
                }
                int oPMode = 0; // 0 is default.
                // Field 0 is read as the operation mode and field 1 as the state. Text that does
                // not parse gives 0 for either.
                int.TryParse(fStatusLog[0], out oPMode);
                int.TryParse(fStatusLog[1], out fState);
                if (fState == 5 && oPMode == 2) //자동(2)인 경우만 가공중(5) -> 가공중(1) 으로 수정
                {
                    int sCommand = 0;
                    // Field 17 is checked only when it is at least 12 characters long. Only a "1"
                    // at index 10 turns state 5 into 1.
                    if (fStatusLog.Length > 17 && !string.IsNullOrEmpty(fStatusLog[17]) && fStatusLog[17].Length >= 12)
                    {
                        int.TryParse(fStatusLog[17].Substring(10, 1), out sCommand);
                    }
                    if (sCommand == 1)
                    {
                        fState = 1;
                    }
                }
                // SetState is virtual, so an override receives the derived values. isUdpState is
                // false because they came from the file.
                SetState(fState, fCause, false, new string[0]);
            }
            catch (Exception ex)
            {
                // Any exception during init is shown to the user, preferring the inner exception's
                // message, and the init flag is still cleared afterwards.
                MessageBox.Show(this, ex.InnerException != null ? ex.InnerException.Message : ex.Message, Globals.Lang.GetMsg("error"));
            }
            this.fIsInInitState = false;
        }

        /// <summary>
        /// Stores the values and raises StateChanged. This base version ignores isUdpState and
        /// serverMsgParams.
        /// </summary>
        public virtual void SetState(int state, int cause, bool isUdpState, string[] serverMsgParams)
        {
            this.fState = state;
            this.fCause = cause;
            OnStateChanged(this, state, cause);
        }

        /// <summary>
        /// Returns true when no usable log was obtained, in which case fStatusLog is replaced by
        /// 100 nulls. A successful read or a UDP merge returns false.
        /// </summary>
        public bool GetStatusLog(bool retry = false, bool isUdpState = false, string[] serverMsgParams = null)
        {
            bool isNullOrEmpty = false;
            if (!string.IsNullOrEmpty(MdeIpAdress))
            {
                // The file is read unless this is a UDP update and a log is already held, so a UDP
                // update before any log exists falls back to the file.
                if (!isUdpState || this.fStatusLog == null)
                {
                    try
                    {
                        this.fStatusLog = Utils.WriteSafeFileReadAllLines(this.fServer.SrvParams.DataDir + "\\" + this.Name + "\\" + this.Name + "-Status.log", Encoding.Default);
                        isNullOrEmpty = this.fStatusLog.Length == 0;

                        DateTime timeStamp = DateTime.MinValue;
                        // The last two lines are joined with a space and parsed as the file's
                        // timestamp. A file with fewer than two lines, or with text that does not
                        // parse, gets DateTime.MinValue.
                        if (this.fStatusLog != null &&
                            this.fStatusLog.Length >= 2 &&
                            !DateTime.TryParse(string.Format("{0} {1}", this.fStatusLog[this.fStatusLog.Length - 2], this.fStatusLog[this.fStatusLog.Length - 1]), out timeStamp))
                        {
                            timeStamp = DateTime.MinValue;
                        }

                        // Equal timestamps are accepted, so rereading an unchanged file still
                        // succeeds. An older one, for example 09:59 after 10:00 was accepted,
                        // marks the read as empty and the log is discarded.
                        if (timeStamp >= this.fOldTimeStamp)
                        {
                            this.fOldTimeStamp = timeStamp;
                        }
                        else
                        {
                            isNullOrEmpty = true;
                        }
                    }
                    catch (Exception ex)
                    {
                        // Both branches mark the read as empty. retry only changes which suffix is
                        // added to the logged message.
                        if (!retry)
                        {
                            if (this.fIsInInitState)
                                Globals.LogSystem.WriteStartErrors(ex.Message + " - First chance");
                            else
                                Globals.LogSystem.WriteLog(ex.Message + " - First chance", true);
                            isNullOrEmpty = true;
                        }
                        else
                        {
                            isNullOrEmpty = true;
                            if (this.fIsInInitState)
                                Globals.LogSystem.WriteStartErrors(ex.Message + " - Chance missed");
                            else
                                Globals.LogSystem.WriteLog(ex.Message + " - Chance missed", true);
                        }
                    }
                }
                else
                {
                    // Only the letter T is removed, so "T13" gives "13". serverMsgParams needs at
                    // least three entries here.
                    string retCode = serverMsgParams[2].Replace("T", "");
                    if (this.Server.SrvParams.StatusLogToXX06)
                    {
                        // In this mode, field i of the log takes message field i+1 as far as the
                        // message reaches. Fields beyond the message keep their values.
                        for (int i = 0; i < this.fStatusLog.Length; i++)
                        {
                            if (i + 1 < serverMsgParams.Length)
                            {
                                // Field 2 keeps its current value when the machine is already in
                                // state 1 and the return code is 1.
                                if (i == 2 && this.fState == 1 && retCode.Equals("1"))
                                {
                                    this.fStatusLog[i] = this.fStatusLog[i];
                                }
                                else
                                {
                                    this.fStatusLog[i] = serverMsgParams[i + 1];
                                }
                            }
                        }
                    }
                    else if (this.fStatusLog.Length > 35)
                    {
                        // A message without field 4 counts as one with an empty cause.
                        string cause = serverMsgParams.Length > 4 ? serverMsgParams[4] : string.Empty;
                        // This branch writes up to index 35, so it runs only when the log has more
                        // than 35 fields; a shorter log is left unchanged. Fields 1 to 3 take the
                        // return code and message fields 1 and 3.
                        this.fStatusLog[1] = retCode;
                        this.fStatusLog[2] = serverMsgParams[1];
                        this.fStatusLog[3] = serverMsgParams[3];

                        // T1 and T13 messages store the cause in field 8 and copy optional message
                        // fields 5 to 7 only when they are non-empty. They also clear fields 6, 7
                        // and 15.
                        if (serverMsgParams[2].Equals("T1") || serverMsgParams[2].Equals("T13"))
                        {
                            this.fStatusLog[8] = cause;
                            if (serverMsgParams.Length > 5)
                            {
                                this.fStatusLog[10] = !string.IsNullOrEmpty(serverMsgParams[5]) ? serverMsgParams[5] : this.fStatusLog[10]; //Gcode file name
                            }
                            if (serverMsgParams.Length > 6)
                            {
                                this.fStatusLog[35] = !string.IsNullOrEmpty(serverMsgParams[6]) ? serverMsgParams[6] : this.fStatusLog[35]; //Spindle Override
                            }

                            if (serverMsgParams.Length > 7)
                            {
                                this.fStatusLog[33] = !string.IsNullOrEmpty(serverMsgParams[7]) ? serverMsgParams[7] : this.fStatusLog[33]; //caller macro
                            }
                            this.fStatusLog[6] = string.Empty;
                            this.fStatusLog[7] = string.Empty;
                            this.fStatusLog[15] = string.Empty;
                        }
                        else
                        {
                            // Any other code records the trimmed cause in three forms. With return
                            // code 3 and cause " 42 ", field 6 becomes "42", field 7 becomes " 42"
                            // and field 15 becomes "3,42".
                            this.fStatusLog[6] = string.Format("{0}", cause.Trim(' '));
                            this.fStatusLog[7] = string.Format(" {0}", cause.Trim(' '));
                            this.fStatusLog[15] = string.Format("{0},{1}", this.fStatusLog[1], cause.Trim(' '));

                            if (serverMsgParams.Length > 5)
                            {
                                this.fStatusLog[33] = !string.IsNullOrEmpty(serverMsgParams[5]) ? serverMsgParams[5] : this.fStatusLog[33]; //caller macro
                            }

                            // Field 8 is reset to "0" for these codes, while T1 and T13 keep the
                            // cause there.
                            this.fStatusLog[8] = "0";

                        }
                    }
                }
            }
            else
            {
                isNullOrEmpty = true;
            }

            if(isNullOrEmpty)
            {
                // A 100-entry array keeps the fixed indexes used by InitState and the UDP merge in
                // range even when no log was read.
                this.fStatusLog = new string[100];
            }

            return isNullOrEmpty;
        }

        /// <summary>
        /// Returns true when nothing usable was read, in which case fDatas4715 holds 100 nulls.
        /// </summary>
        public bool GetDatas4715()
        {
            bool isNullOrEmpty = false;
            if (!string.IsNullOrEmpty(MdeIpAdress))
            {
                try
                {
                    string[] data = Utils.WriteSafeFileReadAllLines(this.fServer.SrvParams.DataDir + "\\" + this.Name + "\\" + this.Name + "-4715.dnc", Encoding.Default);
                    this.fDatas4715 = new string[0];
                    // The first DncLnfrn lines are skipped. A file with no more lines than that
                    // yields an empty result and returns true.
                    if (data.Length > DncLnfrn)
                    {
                        this.fDatas4715 = new string[data.Length - DncLnfrn];
                        Array.Copy(data, DncLnfrn, this.fDatas4715, 0, data.Length - DncLnfrn);
                        int i = 0;
                        foreach (string line in fDatas4715)
                        {
                            // A line containing both parentheses is trimmed and stripped of
                            // leading '(' and trailing ')' characters, so "  (TOOL 5) " becomes
                            // "TOOL 5". Any other line becomes empty, keeping positions aligned
                            // with the file.
                            if (line.Contains('(') && line.Contains(')'))
                            {
                                fDatas4715[i] = line.Trim().TrimStart('(').TrimEnd(')');
                            }
                            else
                            {
                                fDatas4715[i] = string.Empty;
                            }
                            i++;
                        }
                    }
                    isNullOrEmpty = fDatas4715.Length == 0;
                }
                catch
                {
                    // Any read or copy error is swallowed and reported only through the return
                    // value.
                    isNullOrEmpty = true;
                }
            }
            else
            {
                isNullOrEmpty = true;
            }

            if (isNullOrEmpty)
            {
                this.fDatas4715 = new string[100];
            }

            return isNullOrEmpty;
        }

        protected void OnStateChanged(Machine machine, int state, int cause)
        {
            // The event is raised only when a handler is attached; with none, the state change is
            // stored but not announced.
            if (StateChanged != null)
            {
                StateChanged(machine, state, cause);
            }
        }

        /// <summary>
        /// 리소스를 모두 사용하는 모든 것들을 정리합니다.
        /// </summary>
        /// <param name="disposing">Dispose가 호출되면 true이며, 그렇지 않으면 false입니다.</param>
        protected override void Dispose(bool disposing)
        {
            // Only the components container is disposed here, and base.Dispose then releases the
            // control itself.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Designer 지원에 필요한 메서드입니다. 
        /// 이 메서드의 내용을 코드 편집기로 수정하지 마세요.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // Machine
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "Machine";
            this.ResumeLayout(false);

        }

        #endregion
    }
}
