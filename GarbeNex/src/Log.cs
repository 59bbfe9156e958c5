using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using syreTix;

namespace GarbeNex
{
    /// <summary>Represents code line in a log. This is a datarow of table WM_LOGS in Md-eNet database.</summary>
    /// <remarks>Used to create a new object when connecting to the database and retrieving rows to display the state logs of the plugin.</remarks>
    public class Log : GraphElement, ICloneable
    {
        #region Private variables
        /// <summary>Contains the server object.</summary>
        protected Server serveur;

        /// <summary>Contains a Machine object that corresponds to the Log object.</summary>
        protected Machine fMachine;

        /// <summary>
        /// Primary key of the WM_LOGS row; read back from the property list as "nr" but never
        /// written to the database object array.
        /// </summary>
        protected int fNr;

        /// <summary>Contains the date of the log.</summary>
        protected DateTime fTheDate;

        /// <summary>Contains the end date of the log.</summary>
        protected DateTime fEndDate;

        /// <summary>Contains the name of the machine associated to the log.</summary>
        /// <remarks>Used to retrieve the Machine object associated to the log using the server object.</remarks>
        protected string fMachineName;

        /// <summary>Contains the code of the log</summary>
        protected int fCode;

        /// <summary>Contains the duration of the log.</summary>
        protected float fSecondes;

        /// <summary>Contains the article of the log.</summary>
        protected string fArticle;

        /// <summary>Contains the number of good pieces of the log.</summary>
        protected int fGoodPces;

        /// <summary>Contains the number of bad pieces of the log.</summary>
        protected int fBadPces;

        /// <summary>Contains the cycle time of the log.</summary>
        protected double fCycleTime;

        /// <summary>Contains the cause of the bad pieces of the log.</summary>
        protected int fCauseBadPces;

        /// <summary>Contains the worker number of the log.</summary>
        protected int fWorker;

        /// <summary>Contains the shift number of the log.</summary>
        protected int fEquipe;

        /// <summary>Contains the name of the shift associated to the log.</summary>
        protected string fEquipeDef;

        /// <summary>Reserve field 1 of table WM_LOGS</summary>
        protected string fRes1;

        /// <summary>Reserve field 2 of table WM_LOGS</summary>
        protected string fRes2;

        /// <summary>Reserve field 3 of table WM_LOGS</summary>
        protected string fRes3;

        /// <summary>Contains the next log if in a list.</summary>
        protected Log fNextLog;

        /// <summary>
        /// Previous log in the retrieved list; the constructor links it forward to this log, so the
        /// chain can be walked both ways.
        /// </summary>
        protected Log fPrevious;

        /// <summary>
        /// Labelled, filterable and editable view of the fields, keyed by column name; filled by
        /// SetProperties and read back by ResetFromLogProperties and GetDbObjects.
        /// </summary>
        private Dictionary<string, LogProperty> fLstLogProp;
        #endregion

        #region Public properties
        ///<summary>Gets the related machine of the log.</summary>
        public Machine Machine
        {
            get { return fMachine; }
        }

        /// <summary>Gets the date of the log assuming the day change is at 6 am.</summary>
        public DateTime Date
        {
            // Uses the server parameters to map the timestamp onto its production day, so a record
            // just after midnight can fall on the previous day.
            get { return serveur.SrvParams.GetDayDate(fTheDate); }
        }

        public int Nr
        {
            get { return fNr; }
        }

        ///<summary>Gets or sets the date of the log.</summary>
        public DateTime TheDate
        {
            get { return fTheDate; }
            set { fTheDate = value; }
        }

        ///<summary>Gets or sets the end date of the log.</summary>
        public DateTime EndDate
        {
            get { return fEndDate; }
            set { fEndDate = value; }
        }

        ///<summary>Gets or sets the name of the machine associated to the log.</summary>
        ///<remarks>Used to retrieve the Machine object associated to the log using the server object.</remarks>
        public string MachineName
        {
            get { return fMachineName; }
            set { fMachineName = value; }
        }

        ///<summary>Gets or sets the code of the log</summary>
        public int Code
        {
            get { return fCode; }
            set { fCode = value; }
        }

        /// <summary>Gets the duration of the log in seconds.</summary>
        public float Secondes
        {
            get { return fSecondes; }
            set { fSecondes = value; }
        }

        /// <summary>
        /// Codes 1 and 51 both give 1 here, so a code and the same code plus 50 share one absolute
        /// value; negative codes give a negative remainder.
        /// </summary>
        public int AbsCode
        {
            get { return fCode % 50; }
        }

        ///<summary>Gets or sets the article of the log.</summary>
        public string Article
        {
            get { return fArticle; }
            set { fArticle = value; }
        }

        ///<summary>Gets or sets the number of good pieces of the log.</summary>
        public int GoodPces
        {
            get { return fGoodPces; }
            set { fGoodPces = value; }
        }

        ///<summary>Gets or sets the number of bad pieces of the log.</summary>
        public int BadPces
        {
            get { return fBadPces; }
            set { fBadPces = value; }
        }

        ///<summary>Gets or sets the cycle time of the log.</summary>
        public double CycleTime
        {
            get { return fCycleTime; }
            set { fCycleTime = value; }
        }

        ///<summary>Gets or sets the cause of the bad pieces of the log.</summary>
        public int CauseBadPces
        {
            get { return fCauseBadPces; }
            set { fCauseBadPces = value; }
        }

        ///<summary>Gets or sets the worker number of the log.</summary>
        public int Worker
        {
            get { return fWorker; }
            set { fWorker = value; }
        }

        ///<summary>Gets the shift number of the log.</summary>
        public int Equipe
        {
            get { return fEquipe; }
        }

        ///<summary>Gets the name of the shift associated to the log.</summary>
        public string EquipeDef
        {
            get { return fEquipeDef; }
        }

        ///<summary>Gets or sets the value of the reserve field 1 of WM_LOGS.</summary>
        public string Res1
        {
            get { return fRes1; }
            set { fRes1 = value; }
        }

        ///<summary>Gets or sets the value of the reserve field 2 of WM_LOGS.</summary>
        public string Res2
        {
            get { return fRes2; }
            set { fRes2 = value; }
        }

        ///<summary>Gets or sets the value of the reserve field 3 of WM_LOGS.</summary>
        public string Res3
        {
            get { return fRes3; }
            set { fRes3 = value; }
        }

        public Log NextLog
        {
            get { return fNextLog; }
            set { fNextLog = value; }
        }

        public Log Previous
        {
            get { return fPrevious; }
        }

        public Dictionary<string, LogProperty> LstLogProp
        {
            get { return fLstLogProp; }
        }
        #endregion

        #region Contructors
        /// <summary>Log object constructor with parameters and database import.</summary>
        /// <param name="dr">Datarow of the WM_LOGS table.</param>
        /// <param name="aServeur">Server object.</param>
        /// <param name="nextLog">Next log object the retrieved list order by date.</param>
        public Log(DataRow dr, Server aServeur, Log nextLog, Log previousLog)
        {
            serveur = aServeur;

            fNextLog = nextLog;
            fPrevious = previousLog;
            // Links the previous log to this one while the list is built, so each log only needs
            // its predecessor at creation time.
            if (previousLog != null) fPrevious.NextLog = this;
            // ID of log
            fNr = Convert.ToInt32(dr["nr"]);

            // Date of log
            fTheDate = (DateTime)dr["thedate"];

            // A log lasts until the next one starts; the most recent log has no successor and
            // stays open until now.
            if (nextLog != null) fEndDate = nextLog.TheDate;
            else fEndDate = DateTime.Now;
            // Machine name of the log
            fMachineName = (string)dr["machine_name"];

            // Code of the log
            fCode = Convert.ToInt32(dr["operation_code"]);

            // Number of seconds
            fSecondes = 0;

            // Reference
            fArticle = (string)dr["article"];

            // Good pieces
            fGoodPces = Convert.ToInt32(dr["number_of_good_pieces"]);

            // Bad pieces
            fBadPces = Convert.ToInt32(dr["number_of_bad_pieces"]);

            // Cycle time
            fCycleTime = Convert.ToDouble(dr["time_of_cycle_seconds"]);

            // Cause of bad pieces
            fCauseBadPces = Convert.ToInt32(dr["cause_of_bad_pieces"]);

            // Worker number
            fWorker = Convert.ToInt32(dr["worker_nr"]);

            // Shift number
            fEquipe = Convert.ToInt32(dr["equipe_nr"]);

            // Shift name
            fEquipeDef = (string)dr["equipe_def"];

            // Reserve # 1 for a eventual use
            fRes1 = (string)dr["reserve_1"];

            // Reserve # 2 for a eventual use
            fRes2 = (string)dr["reserve_2"];

            // Reserve # 3 for a eventual use
            fRes3 = (string)dr["reserve_3"];
            // Must run after all fields are read, since it copies values from the next log and
            // overwrites this row's own counts.
            AdjustValues();
            // Requires the server to know the machine by name; the result is stored as given, even
            // if no machine matches.
            fMachine = serveur.GetMachineByName(fMachineName);
            // Builds the property list from the adjusted values, so edits start from the same
            // numbers that are displayed.
            SetProperties();
        }

        /// <summary>Log object constructor with parameters, without database import.</summary>
        /// <param name="code">Int value representing the code of the log.</param>
        /// <param name="secondes">Float value representing the duration of the log in seconds.</param>
        public Log(int code, float secondes)
        {
            fCode = code;
            fSecondes = secondes;
        }

        /// <summary>
        /// Empty strings instead of nulls, so string fields can be split or concatenated without
        /// null checks.
        /// </summary>
        public Log(DateTime dateStart)
        {
            fTheDate = dateStart;
            fMachineName = "";
            fArticle = "";
            fEquipeDef = "";
            fRes1 = "";
            fRes2 = "";
            fRes3 = "";
        }
        #endregion

        #region Instance methods

        /// <summary>
        /// Rebuilds the property list from the current fields; any pending edits in the old list
        /// are discarded. Each key may appear only once, so an article part key equal to a fixed
        /// key such as "nr" throws on Add.
        /// </summary>
        public void SetProperties()
        {
            fLstLogProp = new Dictionary<string, LogProperty>();
            fLstLogProp.Add("nr", new LogProperty(fNr, Globals.Lang.GetMsg("code_nr"), Availability.None, PointAvailability.None));
            fLstLogProp.Add("thedate", new LogProperty(fTheDate, Globals.Lang.GetMsg("code_thedate"), Availability.Displayable, PointAvailability.Displayable));
            fLstLogProp.Add("enddate", new LogProperty(fEndDate, Globals.Lang.GetMsg("code_enddate"), Availability.Displayable, PointAvailability.None));
            fLstLogProp.Add("machine_name", new LogProperty(fMachineName, Globals.Lang.GetMsg("code_machine_name"), Availability.Displayable, PointAvailability.Displayable));
            fLstLogProp.Add("operation_code", new LogProperty(fCode, Globals.Lang.GetMsg("code_operation_code"), Availability.Filterable, PointAvailability.Displayable));
            // Fractions of a second are truncated by the int cast, e.g. 12.7 s shows as 00:00:12.
            fLstLogProp.Add("secondes", new LogProperty(new TimeSpan(0, 0, 0, (int)fSecondes), Globals.Lang.GetMsg("code_secondes"), Availability.Displayable, PointAvailability.None));
            if (serveur.SrvParams.ArticlePartsToDisplayInDetailList.Count > 0)
            {
                // Splits the article into configured parts; a missing part becomes an empty
                // string, so every configured key always exists for the read-back methods.
                string[] articleSplits = fArticle.Split(serveur.SrvParams.ArticleLineSeparator.ToCharArray());

                foreach (ArticlePartsTDID item in serveur.SrvParams.ArticlePartsToDisplayInDetailList)
                {
                    if (articleSplits.Length > item.Index)
                    {
                        fLstLogProp.Add(item.Key, new LogProperty(articleSplits[item.Index], item.Label, Availability.Filterable, PointAvailability.Displayable));
                    }
                    else fLstLogProp.Add(item.Key, new LogProperty(string.Empty, item.Label, Availability.Filterable, PointAvailability.Displayable));
                }
            }
            else
                fLstLogProp.Add("article", new LogProperty(fArticle, Globals.Lang.GetMsg("code_article"), Availability.Filterable, PointAvailability.Displayable));
            fLstLogProp.Add("number_of_good_pieces", new LogProperty(fGoodPces, Globals.Lang.GetMsg("code_number_of_good_pieces"), Availability.Displayable, PointAvailability.Editable));
            fLstLogProp.Add("number_of_bad_pieces", new LogProperty(fBadPces, Globals.Lang.GetMsg("code_number_of_bad_pieces"), Availability.None, PointAvailability.Editable));
            fLstLogProp.Add("time_of_cycle_seconds", new LogProperty(fCycleTime, Globals.Lang.GetMsg("code_time_of_cycle_seconds"), Availability.Displayable, PointAvailability.Editable));
            // Expected run time is cycle time times good pieces, e.g. 2.5 s x 400 pieces = 1000 s.
            // The int cast in milliseconds overflows above about 24.8 days.
            fLstLogProp.Add("calculated_duration", new LogProperty(new TimeSpan(0, 0, 0, 0, (int)(fCycleTime * fGoodPces * 1000)), Globals.Lang.GetMsg("code_calculated_duration"), Availability.Displayable, PointAvailability.None));
            fLstLogProp.Add("cause_of_bad_pieces", new LogProperty(fCauseBadPces, Globals.Lang.GetMsg("code_cause_of_bad_pieces"), Availability.Filterable, PointAvailability.Editable));
            fLstLogProp.Add("worker_nr", new LogProperty(fWorker, Globals.Lang.GetMsg("code_worker_nr"), Availability.Filterable, PointAvailability.None));
            fLstLogProp.Add("equipe_nr", new LogProperty(fEquipe, Globals.Lang.GetMsg("code_equipe_nr"), Availability.Displayable, PointAvailability.None));
            fLstLogProp.Add("equipe_def", new LogProperty(fEquipeDef, Globals.Lang.GetMsg("code_equipe_def"), Availability.Displayable, PointAvailability.None));
            fLstLogProp.Add("reserve_1", new LogProperty(fRes1, Globals.Lang.GetMsg("code_reserve_1"), Availability.Displayable, PointAvailability.Editable));
            fLstLogProp.Add("reserve_2", new LogProperty(fRes2, Globals.Lang.GetMsg("code_reserve_2"), Availability.Displayable, PointAvailability.Displayable));
            fLstLogProp.Add("reserve_3", new LogProperty(fRes3, Globals.Lang.GetMsg("code_reserve_3"), Availability.Displayable, PointAvailability.Editable));
        }

        /// <summary>
        /// Copies edited property values back into the fields. The casts require each Obj to keep
        /// the type given in SetProperties, or an InvalidCastException is thrown.
        /// </summary>
        public void ResetFromLogProperties()
        {
            fNr = (int)fLstLogProp["nr"].Obj;
            fTheDate = (DateTime)fLstLogProp["thedate"].Obj;
            fEndDate = (DateTime)fLstLogProp["enddate"].Obj;
            fMachineName = (string)fLstLogProp["machine_name"].Obj;
            fCode = (int)fLstLogProp["operation_code"].Obj;
            // Round-trips through TimeSpan, so any fraction dropped when the list was built stays
            // lost.
            fSecondes = (float)((TimeSpan)fLstLogProp["secondes"].Obj).TotalSeconds;

            if (serveur.SrvParams.ArticlePartsToDisplayInDetailList.Count > 0)
            {
                int i = 1;
                string fArt = string.Empty;
                // Joins the parts again in index order, with the separator between parts but not
                // after the last. For example, parts "A" and "B" with separator ";" give "A;B".
                // Parts of the original article beyond the configured ones are not restored.
                foreach (ArticlePartsTDID item in serveur.SrvParams.ArticlePartsToDisplayInDetailList.OrderBy(x=>x.Index))
                {
                    fArt += (string)fLstLogProp[item.Key].Obj;
                    fArt += i < serveur.SrvParams.ArticlePartsToDisplayInDetailList.Count ?  serveur.SrvParams.ArticleLineSeparator : string.Empty;
                    i++;
                }
                fArticle = fArt;
            }
            else fArticle = (string)fLstLogProp["article"].Obj;
            fGoodPces = (int)fLstLogProp["number_of_good_pieces"].Obj;
            fBadPces = (int)fLstLogProp["number_of_bad_pieces"].Obj;
            fCycleTime = (double)fLstLogProp["time_of_cycle_seconds"].Obj;
            fCauseBadPces = (int)fLstLogProp["cause_of_bad_pieces"].Obj;
            fWorker = (int)fLstLogProp["worker_nr"].Obj;
            fEquipe = (int)fLstLogProp["equipe_nr"].Obj;
            fEquipeDef = (string)fLstLogProp["equipe_def"].Obj;
            fRes1 = (string)fLstLogProp["reserve_1"].Obj;
            fRes2 = (string)fLstLogProp["reserve_2"].Obj;
            fRes3=  (string)fLstLogProp["reserve_3"].Obj;
        }

        /// <summary>
        /// Builds the values to save in a fixed column order: date, machine, code, article, good,
        /// bad, cycle time, cause, worker, shift number, shift name, reserves 1 to 3. Any change
        /// here must match the order the saving code expects. The end date and duration are not
        /// included.
        /// </summary>
        public object[] GetDbObjects()
        {
            var array = new object[14];

            array[0] = fLstLogProp["thedate"].Obj;
            array[1] = fLstLogProp["machine_name"].Obj;
            array[2] = fLstLogProp["operation_code"].Obj;
            if (serveur.SrvParams.ArticlePartsToDisplayInDetailList.Count > 0)
            {
                int i = 1;
                string fArt = string.Empty;
                foreach (ArticlePartsTDID item in serveur.SrvParams.ArticlePartsToDisplayInDetailList.OrderBy(x => x.Index))
                {
                    fArt += (string)fLstLogProp[item.Key].Obj;
                    fArt += i < serveur.SrvParams.ArticlePartsToDisplayInDetailList.Count ? serveur.SrvParams.ArticleLineSeparator : string.Empty;
                    i++;
                }
                array[3] = fArt;
            }
            else array[3] = fLstLogProp["article"].Obj;
            
            array[4] = fLstLogProp["number_of_good_pieces"].Obj;
            array[5] = fLstLogProp["number_of_bad_pieces"].Obj;
            array[6] = fLstLogProp["time_of_cycle_seconds"].Obj;
            array[7] = fLstLogProp["cause_of_bad_pieces"].Obj;
            array[8] = fLstLogProp["worker_nr"].Obj;
            array[9] = fLstLogProp["equipe_nr"].Obj;
            array[10] = fLstLogProp["equipe_def"].Obj;
            array[11] = fLstLogProp["reserve_1"].Obj;
            array[12] = fLstLogProp["reserve_2"].Obj;
            array[13] = fLstLogProp["reserve_3"].Obj;
            return array;
        }

        /// <summary>
        /// True only if every given key has an equal value in this log; an empty filter matches
        /// every log. A key that this log does not have throws KeyNotFoundException.
        /// </summary>
        public bool IsToDisplay(Dictionary<string, LogProperty> listLogProperty)
        {
            bool equ = true;
            for(int i = 0; i < listLogProperty.Count && equ; i++)
            {
                string key = listLogProperty.ElementAt(i).Key;
                // Uses object.Equals, so the filter value must have the same boxed type as the
                // stored one; for example, an int 5 is not equal to a long 5.
                equ = fLstLogProp[key].Obj.Equals(listLogProperty.ElementAt(i).Value.Obj);
            }
            return equ;
        }

        private void AdjustValues()
        {
            // The last log in the list keeps its own counts unchanged.
            if (fNextLog == null) return;

            // For codes 1 and 51, good pieces, cycle time and a non-empty reserve 3 come from the
            // next log. For every other code, good pieces are zeroed, so only these codes count
            // toward production.
            if (fCode == 1 || fCode == 51)
            {
                this.fGoodPces = fNextLog.fGoodPces;
                this.fCycleTime = fNextLog.fCycleTime;
                if (!string.IsNullOrEmpty(fNextLog.fRes3))
                {
                    this.fRes3 = fNextLog.fRes3;
                }
            }
            else this.fGoodPces = 0;
        }

        /// <summary>
        /// Shallow copy: the property dictionary, machine, server and the neighbouring logs are
        /// shared with the original.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }
        #endregion
    }
}
