/*
 * Shows one NoteModel in a WinForms user control and lets the user edit it, through one
 * BindingSource that every field binds to. SetDataSource puts a model (or just the NoteModel type)
 * into that source, and each change of its current item refreshes what plain bindings cannot:
 * which panels and alarm controls show, the date and time pickers, and the RTF text. CtlNote_Load
 * must run before any binding works, since it builds the alarm, level and send-mode lookup lists,
 * fills the type and user lists, then binds. The edit state (Etat) from the constructor or Edition
 * decides what is read-only and whether a check-sheet template is shown. Before saving, CopyTo
 * writes the pickers and the note content back into the current model, and IsValid checks the
 * title.
 */
using brideRia;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Objects.DataClasses;
using System.Linq;
using System.Windows.Forms;

namespace AlraLio
{
    public partial class CtlNote : UserControl
    {
        /// <summary>
        /// Handler signature for the recipients request; the arguments carry the current note model
        /// and the edit state.
        /// </summary>
        public delegate void ShowDestinataire(object sender, NoteEventArgs noteEventArgs);
        /// <summary>
        /// Raised only from btnDestinataire_Click and only when a current model exists; after
        /// handlers return, the button text and visibility are recomputed, so a handler that edits
        /// the model's Destinataires sees the new count.
        /// </summary>
        public event ShowDestinataire ShowingDestinataire;

        /// <summary>
        /// The one source all control bindings read from. It starts on the NoteModel type, an empty
        /// typed list, and later holds the single model given to SetDataSource.
        /// </summary>
        private readonly BindingSource bindingSource = new BindingSource();
        /// <summary>
        /// Items of comboType; UpdateTypeList refills this same instance, so the reference bound as
        /// DataSource stays valid.
        /// </summary>
        private readonly List<T_Type> noteTypeList = new List<T_Type>();
        /// <summary>
        /// Refilled in place by UpdateUserList from DBAcces.GetListeUsers.
        /// </summary>
        private readonly List<T_User> destinataireList = new List<T_User>();

        /// <summary>
        /// Wrapper around comboType, set read-only in PostInitialize; its child text box shows the
        /// type label produced by ConvertNoteType.
        /// </summary>
        private CustomComboBox ccbType;
        /// <summary>
        /// Key/label pairs built in CtlNote_Load; they are both the items of comboAlarme and the
        /// lookup ConvertAlarm uses. They stay null until Load runs.
        /// </summary>
        private List<KeyValuePair<int, string>> alarmTypeList;
        private CustomComboBox ccbAlarme;
        /// <summary>
        /// Pairs for comboNiveau and ConvertNiveau, built at load.
        /// </summary>
        private List<KeyValuePair<int, string>> priorityLevelList;
        private CustomComboBox ccbNiveau;
        /// <summary>
        /// Pairs for comboEnvoi, built at load.
        /// </summary>
        private List<KeyValuePair<int, string>> sendModeList;
        /// <summary>
        /// Model last taken from bindingSource.Current. The visibility methods, the recipient text,
        /// CopyTo and IsValid all read it. When Current becomes null the refresh runs with null,
        /// but this field keeps the previous model.
        /// </summary>
        private NoteModel currentNoteModel = null;
        /// <summary>
        /// Once true, bindingSource_CurrentItemChanged ignores every change, so fields already
        /// filled are not overwritten.
        /// </summary>
        private Boolean afterLoadForm = false;

        /// <summary>
        /// Etat.aff is the display state, in which every editable field is locked; any other value
        /// unlocks them.
        /// </summary>
        private Etat etatEdition = Etat.aff;
        /// <summary>
        /// Public flag read by ConvertBGColorTitle and ConvertNoteType; it changes the colour and
        /// label given to TransmissionToCN notes.
        /// </summary>
        public Boolean IsIcamDoc = false;

        #region Properties

        /// <summary>
        /// The setter acts only on a real change, then reapplies read-only flags. It does not call
        /// RefreshComponents, so the template/RTF choice follows the new state only at the next
        /// current-item change.
        /// </summary>
        public Etat Edition
        {
            get { return this.etatEdition; }
            set
            {
                if (etatEdition != value)
                {
                    etatEdition = value;
                    SetReadOnlyComponent(etatEdition);
                }
            }
        }

        /// <summary>
        /// Gives callers direct access to the template control placed over the RTF box.
        /// </summary>
        public CtlNoteTemplate NoteTemplate
        {
            get { return this.ctlNoteTemplate; }
        }

		#endregion

		#region Constructor and initialization
		/// <summary>
		/// Builds the control in the display state, since etatEdition defaults to Etat.aff.
		/// </summary>
		public CtlNote()
        {
            InitializeComponent();

            if (!this.DesignMode)
            {
                PostInitialize();
            }
        }

        /// <summary>
        /// Writes the field directly instead of going through Edition: the setter would call
        /// SetReadOnlyComponent before PostInitialize has created ccbAlarme and ccbNiveau.
        /// </summary>
        public CtlNote(Etat etat)
        {
            InitializeComponent();

            this.etatEdition = etat;

            if (!this.DesignMode)
            {
                PostInitialize();
            }
        }

        /// <summary>
        /// Wraps the combos, links labels to their controls, hooks alarm selection changes, applies
        /// read-only flags, and only then connects the BindingSource event, so the first
        /// CurrentItemChanged finds every wrapper built.
        /// </summary>
        private void PostInitialize()
        {
            ccbType = new CustomComboBox(comboType);
            ccbType.ReadOnly = true;

            // Keeps the recipient label in step with the button; RefreshVisibilityForDestinataire
            // sets only the button.
            btnDestinataire.VisibleChanged += delegate
            {
                lbDestinataire.Visible = btnDestinataire.Visible;
            };

            ccbAlarme = new CustomComboBox(comboAlarme);
            ccbAlarme.ReadOnly = (etatEdition == Etat.aff);

            // lbAlarme is handed to a VisibilityHandler whose EvenHandler runs on every
            // PropertyChanged of the alarm wrapper; the level label is wired the same way below.
            ccbAlarme.PropertyChanged += new PropertyChangedEventHandler(new VisibilityHandler(lbAlarme).EvenHandler);

            ccbNiveau = new CustomComboBox(comboNiveau);
            ccbNiveau.ReadOnly = (etatEdition == Etat.aff);
            ccbNiveau.PropertyChanged += new PropertyChangedEventHandler(new VisibilityHandler(lbNiveau).EvenHandler);

            dateAlarme.VisibleChanged += delegate
            {
                lbDateAlarme.Visible = dateAlarme.Visible;
            };

            // The pickers show no check box: a date or time set in them counts as checked.
            dateAlarme.ValueChanged += delegate { dateAlarme.Checked = true; };
            heureAlarme.ValueChanged += delegate { heureAlarme.Checked = true; };

            tbDestination.VisibleChanged += delegate
            {
                lbDestination.Visible = tbDestination.Visible;
            };

            // These three run in registration order on each selection change. While the combo is
            // visible they read its SelectedValue, so the level, pickers, send mode and recipient
            // button follow the user's choice before anything is written to the model.
            comboAlarme.SelectedIndexChanged += new System.EventHandler(delegate
            {
                this.RefreshVisibilityForNiveau();
            });

            comboAlarme.SelectedIndexChanged += new System.EventHandler(delegate
            {
                this.RefreshVisibilityForEnvoi();
            });

            comboAlarme.SelectedIndexChanged += new System.EventHandler(delegate
            {
                this.RefreshVisibilityForDestinataire();
            });

            // Needed here because the Edition setter skips the call when the state is unchanged,
            // and the wrappers exist only from this point.
            this.SetReadOnlyComponent(etatEdition);

            // The type alone gives an empty list whose properties are known, so BindData can bind
            // by property name before any note is set.
            this.bindingSource.DataSource = typeof(NoteModel);
            this.bindingSource.CurrentItemChanged += new EventHandler(bindingSource_CurrentItemChanged);

        }

        /// <summary>
        /// Order matters: the model is stored first because the visibility methods inside
        /// RefreshComponents read currentNoteModel, and RefreshComponents runs before
        /// RefreshDatePicker because it sets ccbAlarme.Visible, which RefreshDatePicker checks.
        /// </summary>
        private void bindingSource_CurrentItemChanged(object sender, EventArgs eventArgs)
        {
            // Handles only the control's own source, and only until afterLoadForm is set.
            if (sender == this.bindingSource && !afterLoadForm)
            {
                object newNoteModel = this.bindingSource.Current;
                if (newNoteModel != null)
                {
                    currentNoteModel = (NoteModel)newNoteModel;
                    this.RefreshComponents(currentNoteModel);
                    this.RefreshDatePicker(currentNoteModel);
                    this.RefreshNoteRtf(currentNoteModel);
                }
                else
                {
                    // With no note, the fields are cleared, the alarm and recipient controls are
                    // hidden and the text box is made read-only.
                    this.RefreshComponents(null);
                    this.RefreshDatePicker(null);
                    this.RefreshNoteRtf(null);
                }
            }

        }

        /// <summary>
        /// The lists are built before BindData because it sets them as combo DataSources and its
        /// Format handlers look values up in them. Translation runs last so it overwrites the
        /// designer texts.
        /// </summary>
        private void CtlNote_Load(object sender, EventArgs eventArg)
        {
            if (!this.DesignMode)
            {
                alarmTypeList = BuildAlarmTypeList();
                priorityLevelList = BuildPriorityLevelList();
                sendModeList = BuildSendModeList();

                this.UpdateTypeList();
                this.UpdateUserList();

                // A failure here is shown and logged, and Load goes on; bindings added before the
                // exception stay, later ones are missing.
                try
                {
                    this.BindData();
                }
                catch (Exception e)
                {
                    Globals.LogSystem.ShowError(e, " loading plugin Evderex");
                    Globals.LogSystem.WriteLog("Error during loading plugin Evderex : "+e.Message,true);
                }

                
                // While the alarm wrapper is hidden, the three visibility methods find no alarm
                // type and hide the level, pickers, send mode and recipient button.
                if (Globals.PluginParams.IsRestrictedVersion)
                    this.ccbAlarme.Visible = false;

                // Only the new state stops refreshes after load. In any other state (the display
                // panel shows each selected note) every change of the current item redraws the
                // fields, the date pickers and the text.
                if (etatEdition == Etat.nouv)
                    this.afterLoadForm = true;

                Translate();
            }
        }
		#endregion

		#region Public method
		/// <summary>
		/// A null model resets the source to the empty typed list, so Current becomes null and the
		/// fields clear; a model becomes a one-item list whose Current is that model. Either way
		/// the refresh arrives through bindingSource_CurrentItemChanged. On failure the source
		/// falls back to the empty list.
		/// </summary>
		public void SetDataSource(NoteModel noteModel)
        {
            try
            {
                if (noteModel == null)
                {
                    bindingSource.DataSource = typeof(NoteModel);
                }
                else
                {
                    bindingSource.DataSource = noteModel;
                }
            }
            catch (Exception e)
            {
                Globals.LogSystem.WriteLog("Cannot set note in data source. Error " + e.Message, true);
                bindingSource.DataSource = typeof(NoteModel);
            }
        }


        #endregion

        #region Private prop and method

        /// <summary>
        /// Only Etat.aff locks; every other state unlocks. A CheckBox has no ReadOnly, so cbAll is
        /// locked by turning off AutoCheck, which makes clicks leave it unchanged. The pickers and
        /// the send combo are disabled instead. RefreshComponents may later change cbAll.AutoCheck
        /// and rtfNote.ReadOnly again for a given note.
        /// </summary>
        private void SetReadOnlyComponent(Etat etat)
        {
            bool ReadOnly = etat == Etat.aff;
            tbTitre.ReadOnly = ReadOnly;
            this.rtfNote.ReadOnly = ReadOnly;
            cbAll.AutoCheck = !ReadOnly;

            ccbAlarme.ReadOnly = ReadOnly;
            this.ccbNiveau.ReadOnly = ReadOnly;

            this.dateAlarme.Enabled = !ReadOnly;
            this.heureAlarme.Enabled = !ReadOnly;
            this.comboEnvoi.Enabled = !ReadOnly;
            this.tbDestination.ReadOnly = ReadOnly;

        }

        /// <summary>
        /// Call once only: WinForms throws when the same control property is bound twice. Each
        /// combo gets DisplayMember, ValueMember and DataSource before its SelectedValue binding,
        /// so stored keys map onto existing items. The wrappers' text boxes bind with
        /// DataSourceUpdateMode.Never, so the label they show is never written back to the model.
        /// </summary>
        private void BindData()
        {
            if (this.bindingSource != null)
            {
                this.tbTitre.DataBindings.Add("Text", bindingSource, "Titre");
                // formattingEnabled is true so that Format receives the TypeNote object and
                // ConvertBGColorTitle can turn it into a colour.
                System.Windows.Forms.Binding bindingTitle = this.tbTitre.DataBindings.Add("BackColor", bindingSource, "TypeNote", true);
                bindingTitle.Format += ConvertBGColorTitle;
                this.tbObjet.DataBindings.Add("Text", bindingSource, "ObjectName");
                this.cbAll.DataBindings.Add("Checked", bindingSource, "isAll");

                this.comboType.DisplayMember = "Type";
                this.comboType.ValueMember = "ID";
                this.comboType.DataSource = this.noteTypeList;
                this.comboType.DataBindings.Add("SelectedValue", bindingSource, "IDType");
                // Shows the note type's label in the wrapper's text box; the real value is written
                // through comboType's SelectedValue binding to IDType.
                ccbType.TextBoxChild.DataBindings.Add("Text", bindingSource, "TypeNote", false, DataSourceUpdateMode.Never).Format += this.ConvertNoteType;

                this.tbCreateur.DataBindings.Add("Text", bindingSource, "Createur");
                // Built as a separate Binding so ConvertDateToString is attached before it is
                // added to the text box.
                System.Windows.Forms.Binding bindingDateCreation = new System.Windows.Forms.Binding("Text", bindingSource, "DateCreation");
                bindingDateCreation.Format += this.ConvertDateToString;
                this.tbDateCreation.DataBindings.Add(bindingDateCreation);

                // The label (Value) is shown and the key is stored in TypeAlarme; the level and
                // send-mode combos below follow the same pattern.
                this.comboAlarme.DisplayMember = "Value";
                this.comboAlarme.ValueMember = "Key";
                this.comboAlarme.DataSource = this.alarmTypeList;
                this.comboAlarme.DataBindings.Add("SelectedValue", bindingSource, "TypeAlarme");
                this.ccbAlarme.TextBoxChild.DataBindings.Add("Text", bindingSource, "TypeAlarme", false, DataSourceUpdateMode.Never).Format += this.ConvertAlarm;

                this.comboNiveau.DisplayMember = "Value";
                this.comboNiveau.ValueMember = "Key";
                this.comboNiveau.DataSource = this.priorityLevelList;
                this.comboNiveau.DataBindings.Add("SelectedValue", bindingSource, "NivImportance");
                this.ccbNiveau.TextBoxChild.DataBindings.Add("Text", bindingSource, "NivImportance", false, DataSourceUpdateMode.Never).Format += this.ConvertNiveau;

                this.comboEnvoi.DisplayMember = "Value";
                this.comboEnvoi.ValueMember = "Key";
                this.comboEnvoi.DataSource = this.sendModeList;
                this.comboEnvoi.DataBindings.Add("SelectedValue", bindingSource, "TypeEnvoi");
                this.tbDestination.DataBindings.Add("Text", bindingSource, "Destination");


            }
        }

        /// <summary>
        /// Acts only when a Color is requested. It starts from the window colour, which is also the
        /// result when the value is not a T_Type, for example a null TypeNote. With IsIcamDoc, only
        /// TransmissionToCN gets a colour of its own. Otherwise TransmissionFromCN and
        /// TransmissionToCN each get their own. Any other type copies tbObjet's back colour when
        /// the bound text box is read-only, so the title matches the other read-only fields, and
        /// gets the window colour when editable.
        /// </summary>
        private void ConvertBGColorTitle(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType == typeof(System.Drawing.Color))
            {
                System.Drawing.Color convertColor = System.Drawing.SystemColors.Window;
                if (eventArgs.Value is brideRia.T_Type)
                {
                    brideRia.T_Type noteType = eventArgs.Value as T_Type;
                    if (IsIcamDoc)
                    {
                        switch (noteType.NoteType)
                        {
                            case T_Type.NoteTypes.TransmissionToCN:
                                convertColor = NoteModel.COLOR_DOCUMENTATION;
                                break;
                            default:
                                if (sender != null &&
                                    (sender as System.Windows.Forms.Binding).Control is System.Windows.Forms.TextBox)
                                    convertColor = ((sender as System.Windows.Forms.Binding).Control as System.Windows.Forms.TextBox).ReadOnly ? tbObjet.BackColor : System.Drawing.SystemColors.Window;
                                else
                                    convertColor = System.Drawing.SystemColors.Window;
                                break;
                        }
                    }
                    else
                    {
                        switch (noteType.NoteType)
                        {
                            case T_Type.NoteTypes.TransmissionFromCN:
                                convertColor = NoteModel.COLOR_TRANSMISSION_FROM_CN;
                                break;
                            case T_Type.NoteTypes.TransmissionToCN:
                                convertColor = NoteModel.COLOR_TRANSMISSION_TO_CN;
                                break;

                            default:

                                if (sender != null &&
                                    (sender as System.Windows.Forms.Binding).Control is System.Windows.Forms.TextBox)
                                    convertColor = ((sender as System.Windows.Forms.Binding).Control as System.Windows.Forms.TextBox).ReadOnly ? tbObjet.BackColor : System.Drawing.SystemColors.Window;
                                else
                                    convertColor = System.Drawing.SystemColors.Window;
                                break;
                        }
                    }
                }
                // Always assigned, so every Color request gets a colour, even when the value was
                // not a T_Type.
                eventArgs.Value = convertColor;
            }
        }

        /// <summary>
        /// Uses a fixed pattern in the invariant culture: two-digit day and month, four-digit year,
        /// 24-hour time, separated by dots and colons whatever the user's culture. A null value
        /// formats to an empty string.
        /// </summary>
        private void ConvertDateToString(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType != typeof(string))
            {
                return;
            }

            String convertString = System.String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:dd.MM.yyyy HH:mm:ss}", eventArgs.Value);

            eventArgs.Value = convertString;
        }

        /// <summary>
        /// A null type gives an empty string; with IsIcamDoc a TransmissionToCN type shows the
        /// translated message msg_63, and any other type shows its Code.
        /// </summary>
        private void ConvertNoteType(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType != typeof(string))
            {
                return;
            }

            string convertString = string.Empty;
            T_Type noteType = eventArgs.Value as T_Type;

            if (noteType != null)
            {
                if(IsIcamDoc && noteType.NoteType == T_Type.NoteTypes.TransmissionToCN)
                {
                    convertString = Globals.Lang.GetMsg("msg_63");
                }
                else
                {
                    convertString = noteType.Code;
                }
            }

            eventArgs.Value = convertString;
        }

        /// <summary>
        /// Looks up the stored key in alarmTypeList and returns its label. FindIndex returns -1 for
        /// an unknown key, which gives an empty string. For example, a value equal to AL_ON_OPEN
        /// gives index 2 and the text of lib_5.
        /// </summary>
        private void ConvertAlarm(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType != typeof(string))
            {
                return;
            }

            int index = this.alarmTypeList.FindIndex(
                delegate(KeyValuePair<int, String> i)
                {
                    return i.Key == (int)(eventArgs.Value);
                });

            string convertString = string.Empty;

            if (index >= 0 && index < this.alarmTypeList.Count)
            {
                convertString = this.alarmTypeList[index].Value;
            }

            eventArgs.Value = convertString;
        }

        /// <summary>
        /// Same lookup over priorityLevelList; items run from NIV_FAIBLE to NIV_ELEVE, and an
        /// unknown key gives an empty string.
        /// </summary>
        private void ConvertNiveau(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType != typeof(string))
            {
                return;
            }

            int index = this.priorityLevelList.FindIndex(
                delegate(KeyValuePair<int, String> i)
                {
                    return i.Key == (int)(eventArgs.Value);
                });

            string convertString = string.Empty;

            if (index >= 0 && index < this.priorityLevelList.Count)
            {
                convertString = this.priorityLevelList[index].Value;
            }

            eventArgs.Value = convertString;
        }

        /// <summary>
        /// Same lookup over sendModeList; an unknown key gives an empty string.
        /// </summary>
        private void ConvertEnvoi(object sender, System.Windows.Forms.ConvertEventArgs eventArgs)
        {
            if (eventArgs.DesiredType != typeof(string))
            {
                return;
            }

            int index = this.sendModeList.FindIndex(delegate(KeyValuePair<int, String> i)
            {
                return i.Key == (int)(eventArgs.Value);
            });

            string convertString = string.Empty;

            if (index >= 0 && index < this.sendModeList.Count)
            {
                convertString = this.sendModeList[index].Value;
            }

            eventArgs.Value = convertString;
        }

        /// <summary>
        /// Returns a new Logbook filled by its own XmlRead from the given text.
        /// </summary>
        private Logbook DeSerializeLogbook(string xmlText)
        {
            Logbook logbook = new Logbook();
            logbook.XmlRead(xmlText);

            return logbook;
        }

        /// <summary>
        /// Does nothing while the alarm wrapper is hidden, so the pickers keep their old state. For
        /// AL_UNIQUE, Checked is set before Value and Value is set only when present. The
        /// ValueChanged handlers then mark the picker checked, which matches what was just set. The
        /// time is placed on MinDate's day, so only the time of day counts. For example, 08:30:00
        /// becomes MinDate at 08:30:00, and CopyTo reads back TimeOfDay. Milliseconds are dropped.
        /// </summary>
        private void RefreshDatePicker(NoteModel noteItem)
        {
            if (ccbAlarme.Visible)
            {
                if (noteItem != null &&
                    noteItem.TypeAlarme == Globals.AL_UNIQUE)
                {
                    DateTime? dateTime = noteItem.DateAlarme;
                    this.dateAlarme.Checked = dateTime.HasValue;
                    if (dateTime.HasValue)
                    {
                        this.dateAlarme.Value = dateTime.Value;
                    }

                    TimeSpan? timeSpan = noteItem.HeureAlarme;
                    this.heureAlarme.Checked = timeSpan.HasValue;
                    if (timeSpan.HasValue)
                    {
                        DateTime baseDate = this.heureAlarme.MinDate;
                        this.heureAlarme.Value = new DateTime(
                            baseDate.Year, baseDate.Month, baseDate.Day,
                            timeSpan.Value.Hours, timeSpan.Value.Minutes, timeSpan.Value.Seconds);
                    }
                }
                else
                {
                    // Other alarm types keep the picker values and only clear the checks.
                    this.dateAlarme.Checked = false;
                    this.heureAlarme.Checked = false;

                }
            }
        }

        /// <summary>
        /// A missing note or missing content gives an empty document.
        /// </summary>
        private void RefreshNoteRtf(NoteModel noteItem)
        {
            if (noteItem == null)
            {
                this.rtfNote.Rtf = string.Empty;
            }
            else
            {
                this.rtfNote.Rtf = noteItem.ContentRtf ?? string.Empty; // Mono: Rtf = null throws
            }
        }

        /// <summary>
        /// cbAll's AutoCheck is changed only outside the display state, where it is locked for a
        /// missing note or a doc note. A missing note or a doc note hides the recipient and alarm
        /// controls and shows the plain text box; a missing note or a TransmissionToCN note also
        /// makes the text read-only, and nothing in this method makes it editable again. Other
        /// notes show the alarm and recipient controls, and Custom notes also get the template.
        /// </summary>
        private void RefreshComponents(NoteModel noteItem)
        {
            if (etatEdition != Etat.aff)
            {
                if (noteItem == null || noteItem.IsDocNote)
                {
                    cbAll.AutoCheck = false;
                }
                else
                {
                    cbAll.AutoCheck = true;
                }
            }

            if (noteItem == null || noteItem.IsDocNote)
            {
                this.btnDestinataire.Visible = false;
                this.ccbAlarme.Visible = false;

                this.rtfNote.Visible = true;
                this.ctlNoteTemplate.Visible = false;

                if (noteItem == null ||noteItem.NoteType == T_Type.NoteTypes.TransmissionToCN )
                {
                    this.rtfNote.ReadOnly = true;
                }
            }
            else
            {
                this.btnDestinataire.Visible = true;
                this.ccbAlarme.Visible = true;

                // A check sheet shows the template while displaying or creating, and the plain
                // text box in other edit states. The template holds its fields in every state, as
                // CopyTo reads them back from it.
                if (noteItem.TypeNote.NoteType == T_Type.NoteTypes.Custom)
                {
                    // The template is rebuilt from the stored note text, the type's key code and
                    // the current state each time the current item changes.
                    this.ctlNoteTemplate.SetData(TemplateNote.Build(noteItem.NoteDB.Note, noteItem.TypeKeyCode, etatEdition));
                    if (etatEdition == Etat.aff || etatEdition == Etat.nouv)
                    {
                        this.ctlNoteTemplate.Visible = true;
                        this.rtfNote.Visible = false;
                    }
                    else
                    {
                        this.rtfNote.Visible = true;
                        this.ctlNoteTemplate.Visible = false;
                    }
                }
                else
                {
                    this.rtfNote.Visible = true;
                    this.ctlNoteTemplate.Visible = false;
                }
            }

            // Runs last because all three read ccbAlarme.Visible, set just above.
            this.RefreshVisibilityForNiveau();
            this.RefreshVisibilityForEnvoi();
            this.RefreshVisibilityForDestinataire();
        }

        /// <summary>
        /// Takes the alarm type from the combo's live selection when the combo is visible, and from
        /// the model's stored TypeAlarme when the wrapper shows but the combo does not. The level
        /// is shown for AL_UNIQUE or AL_ON_OPEN; AL_AUCUNE, a hidden wrapper or no note hide it.
        /// </summary>
        private void RefreshVisibilityForNiveau()
        {
            bool visibility = false;
            object alarmType = null;

            if (this.ccbAlarme.Visible)
            {
                if (this.comboAlarme.Visible)
                {
                    alarmType = this.comboAlarme.SelectedValue;
                }
                else
                {
                    if (currentNoteModel == null)
                    {
                        alarmType = null;
                    }
                    else
                    {
                        alarmType = currentNoteModel.TypeAlarme;
                    }
                }
            }

            if (alarmType != null)
            {
                // SelectedValue is the Key of the selected pair, an int, so the unboxing matches
                // the stored values.
                int at = (int)alarmType;
                visibility = (at == Globals.AL_UNIQUE ||
                    at == Globals.AL_ON_OPEN);
            }

            this.ccbNiveau.Visible = visibility;
        }

        /// <summary>
        /// Uses the same alarm-type source as RefreshVisibilityForNiveau.
        /// </summary>
        private void RefreshVisibilityForEnvoi()
        {
            bool visibility = false;
            object alarmType = null;

            if (this.ccbAlarme.Visible)
            {
                if (this.comboAlarme.Visible)
                {
                    alarmType = this.comboAlarme.SelectedValue;
                }
                else
                {
                    if (currentNoteModel == null)
                    {
                        alarmType = null;
                    }
                    else
                    {
                        alarmType = currentNoteModel.TypeAlarme;
                    }
                }
            }

            if (alarmType != null)
            {
                int at = (int)alarmType;
                // Only alarm type 1 shows the alarm date and time, and the send mode and address
                // (EnvoiSMS_Mail sends unique alarms when due).
                visibility = (at == Globals.AL_UNIQUE);
            }

            this.dateAlarme.Visible = visibility;
            this.heureAlarme.Visible = visibility;
            // lbEnvoi is set here directly; the date and destination labels follow through their
            // VisibleChanged handlers.
            this.comboEnvoi.Visible = this.lbEnvoi.Visible = this.tbDestination.Visible = visibility;
        }

        /// <summary>
        /// The button text is refreshed before the visibility is set, so the count is already
        /// current when the button appears; the button shows for the same two alarm types as the
        /// level.
        /// </summary>
        private void RefreshVisibilityForDestinataire()
        {
            bool visibility = false;
            object alarmType = null;

            if (this.ccbAlarme.Visible)
            {
                if (this.comboAlarme.Visible)
                {
                    alarmType = this.comboAlarme.SelectedValue;
                }
                else
                {
                    if (currentNoteModel == null)
                    {
                        alarmType = null;
                    }
                    else
                    {
                        alarmType = currentNoteModel.TypeAlarme;
                    }
                }
            }

            if (alarmType != null)
            {
                int at = (int)alarmType;
                visibility = (at == Globals.AL_UNIQUE ||
                    at == Globals.AL_ON_OPEN);
            }

            this.RefreshTextDestinataire();
            btnDestinataire.Visible = visibility;
        }

        /// <summary>
        /// Chooses a message by the current model's recipient count, with no note counting as zero.
        /// For example, 3 recipients gives CtlNote.MoreRecipients with the argument "3".
        /// </summary>
        private void RefreshTextDestinataire()
        {
            int count;

            if (currentNoteModel == null)
            {
                count = 0;
            }
            else
            {
                count = currentNoteModel.Destinataires.Count;
            }

            string text;

            if (count == 0)
            {
                text = Globals.Lang.GetMsg("CtlNote.NoRecipient");
            }
            else
            {
                if (count == 1)
                {
                    text = Globals.Lang.GetMsg("CtlNote.OneRecipient");
                }
                else
                {
                    text = Globals.Lang.GetMsg("CtlNote.MoreRecipients", Convert.ToString(count));
                }
            }

            this.btnDestinataire.Text = text;

        }

        private void ReadDataNote(brideRia.T_Note thisNote)
        {
        }

        private void InitialisationAffNote()
        {
        }

        private void SetVisibilityComboType()
        {
        }

        private void CheckIfSaveNote()
        {
        }
        #endregion

        #region Update list
        /// <summary>
        /// Clear then AddRange keep the same list instance that comboType is bound to.
        /// </summary>
        public void UpdateTypeList()
        {
            noteTypeList.Clear();
            noteTypeList.AddRange(DBAcces.GetListeTypes());
        }

        public void UpdateUserList()
        {
            destinataireList.Clear();
            destinataireList.AddRange(DBAcces.GetListeUsers());
        }
		#endregion

		#region Build list
		/// <summary>
		/// The order of the pairs is the order of the combo items. The labels come from Lang; lib_3
		/// labels both the "none" alarm here and the "none" send mode.
		/// </summary>
		private List<KeyValuePair<int, string>> BuildAlarmTypeList()
        {
            List<KeyValuePair<int, string>> result = new List<KeyValuePair<int, string>>(3);

            result.Add(new KeyValuePair<int, string>(Globals.AL_AUCUNE, Globals.Lang.GetMsg("lib_3")));
            result.Add(new KeyValuePair<int, string>(Globals.AL_UNIQUE, Globals.Lang.GetMsg("lib_4")));
            result.Add(new KeyValuePair<int, string>(Globals.AL_ON_OPEN, Globals.Lang.GetMsg("lib_5")));

            return result;
        }

        /// <summary>
        /// Keys go from NIV_FAIBLE to NIV_ELEVE while the message keys go from lib_2 to lib_0.
        /// </summary>
        private List<KeyValuePair<int, string>> BuildPriorityLevelList()
        {
            List<KeyValuePair<int, string>> result = new List<KeyValuePair<int, string>>(3);

            result.Add(new KeyValuePair<int, string>(Globals.NIV_FAIBLE, Globals.Lang.GetMsg("lib_2")));
            result.Add(new KeyValuePair<int, string>(Globals.NIV_MOYEN, Globals.Lang.GetMsg("lib_1")));
            result.Add(new KeyValuePair<int, string>(Globals.NIV_ELEVE, Globals.Lang.GetMsg("lib_0")));

            return result;
        }

        private List<KeyValuePair<int, string>> BuildSendModeList()
        {
            List<KeyValuePair<int, string>> result = new List<KeyValuePair<int, string>>(3);

            result.Add(new KeyValuePair<int, string>(Globals.EN_AUCUN, Globals.Lang.GetMsg("lib_3")));
            result.Add(new KeyValuePair<int, string>(Globals.EN_SMS, Globals.Lang.GetMsg("lib_19")));
            result.Add(new KeyValuePair<int, string>(Globals.EN_MAIL, Globals.Lang.GetMsg("lib_20")));


            return result;
        }

		#endregion

		#region Event handler
		/// <summary>
		/// Does nothing without a subscriber or a current note. After the handlers return, the
		/// visibility refresh also rewrites the button text from the possibly changed recipient
		/// count.
		/// </summary>
		private void btnDestinataire_Click(object sender, EventArgs eventArgs)
        {
            if (ShowingDestinataire != null && currentNoteModel != null)
            {
                NoteEventArgs noteEventArgs = new NoteEventArgs(currentNoteModel, etatEdition);
                ShowingDestinataire(this, noteEventArgs);
                this.RefreshVisibilityForDestinataire();
            }
        }

        #endregion

        #region Métier

        /// <summary>
        /// Reads the title from the model, which the Text binding updates when tbTitre validates
        /// (the default update mode). A null, empty or whitespace-only title shows an error box,
        /// puts focus on the title and returns false.
        /// </summary>
        public bool IsValid()
        {
            bool result = true;

            if (string.IsNullOrWhiteSpace(currentNoteModel.Titre))
            {
                this.ShowMessageBox(Globals.Lang.GetMsg("msg_42"), Globals.Lang.GetMsg("msg_43"));
                this.tbTitre.Focus();
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Modal error box owned by this control, with only an OK button.
        /// </summary>
        private void ShowMessageBox(string text, string title)
        {
            MessageBox.Show(this, text, title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Copies into the model what has no two-way binding: the alarm date and time, and the note
        /// content. Call it before saving, or the model keeps its old content.
        /// </summary>
        public void CopyTo()
        {

            if (this.currentNoteModel != null)
            {
                // Only alarm type 1 keeps a date and time, matching the rule that shows the
                // pickers. A picker value is stored only when the picker is checked. Every other
                // type clears both fields.
                if (currentNoteModel.TypeAlarme == Globals.AL_UNIQUE)
                {
                    currentNoteModel.DateAlarme = this.dateAlarme.Checked ? (DateTime?)this.dateAlarme.Value : null;
                    currentNoteModel.HeureAlarme = this.heureAlarme.Checked ? (TimeSpan?)this.heureAlarme.Value.TimeOfDay : null;
                }
                else
                {
                    currentNoteModel.DateAlarme = null;
                    currentNoteModel.HeureAlarme = null;
                }

                // Chooses by the model's note type, not by which control is visible: Custom
                // content comes from the template's ReadData, anything else from the RTF box.
                if (currentNoteModel.NoteType == T_Type.NoteTypes.Custom)
                {
                    currentNoteModel.ContentRtf = this.ctlNoteTemplate.ReadData();
                }
                else
                {
                    currentNoteModel.ContentRtf = this.rtfNote.Rtf;
                }
            }
        }

        /// <summary>
        /// Brings the note's recipient entities in line with the model's Destinataires, matched by
        /// the key CreateKeyUserTeam builds from recipient id and team. For example, model {A, B}
        /// against entities {B, C} removes C, adds A and leaves B untouched. A duplicate key in the
        /// model throws on Add.
        /// </summary>
        private void UpdateNoteDestinataire(T_Note note)
        {
            Dictionary<string, DestinataireModel> recipientsByKey = new Dictionary<string, DestinataireModel>();

            foreach (DestinataireModel des in currentNoteModel.Destinataires)
            {
                recipientsByKey.Add(des.Key, des);
            }

            EntityCollection<Note_Destinataire> entities = note.Note_Destinataire;
            // Walks backwards so removing an entity never shifts the ones not yet visited.
            for (int i = entities.Count - 1; i >= 0; i--)
            {
                Note_Destinataire entity = entities.ElementAt(i);
                string key = DestinataireModel.CreateKeyUserTeam(entity.IDDestinataire, entity.Team);

                if (recipientsByKey.ContainsKey(key))
                {
                    // Key found on both sides: the entity stays, and the key is dropped from the
                    // dictionary so it is not added again below.
                    recipientsByKey.Remove(key);
                }
                else
                {
                    note.Note_Destinataire.Remove(entity);
                }
            }

            // Keys left over are new recipients; each gets a fresh entity linked to the note and
            // to the user loaded by DBAcces.GetUser.
            foreach (DestinataireModel item in recipientsByKey.Values)
            {
                Note_Destinataire entity = new Note_Destinataire();
                entity.IDNote = note.ID;
                entity.IDDestinataire = item.IDDestinataire;
                entity.Team = item.Team;
                entity.T_User = DBAcces.GetUser(item.IDDestinataire);
                note.Note_Destinataire.Add(entity);
            }
        }
        #endregion

        #region Translate Control

        /// <summary>
        /// Translates only these labels, the group box, the check box and the button; text boxes
        /// and combos keep their contents.
        /// </summary>
        private void Translate()
        {
            this.TranslateControl(this.GrbNote);
            this.TranslateControl(this.btnDestinataire);
            this.TranslateControl(this.lbTitre);
            this.TranslateControl(this.lbType);
            this.TranslateControl(this.lbObjet);
            this.TranslateControl(this.lbDestination);
            this.TranslateControl(this.cbAll);
            this.TranslateControl(this.lbEnvoi);
            this.TranslateControl(this.lbDestinataire);
            this.TranslateControl(this.lbDateCreation);
            this.TranslateControl(this.lbCreateur);
            this.TranslateControl(this.lbAlarme);
            this.TranslateControl(this.lbNiveau);
            this.TranslateControl(this.lbDateAlarme);

        }

        /// <summary>
        /// The message key is the control's Name; lbTitre, for example, takes its text from the
        /// message "lbTitre".
        /// </summary>
        private void TranslateControl(Control control)
        {
            control.Text = Globals.Lang.GetMsg(control.Name);
        }

        #endregion
    }
}
