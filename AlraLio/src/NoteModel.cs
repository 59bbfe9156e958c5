/*
 * Wraps a T_Note database entity for editing, together with an Etat value. The constructor copies
 * the editable fields and the recipients into the model. The ContentRtf setter writes straight to
 * the entity, while the other edited values go back only through CopyTo. The stored alarm moment
 * is split into a date part and a time-of-day part, which DateHeureAlarme recombines. Content of
 * logbook and custom notes can be rendered through converter delegates set after construction.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using brideRia;

namespace AlraLio
{
    /// <summary>
    /// Model de d'un T_Note
    /// </summary>
    public class NoteModel
    {
        // COULEURS
        public static readonly Color COLOR_TRANSMISSION_FROM_CN = Color.LightGreen;
        public static readonly Color COLOR_TRANSMISSION_TO_CN   = Color.Red;
        public static readonly Color COLOR_DOCUMENTATION        = Color.Gold;

        // ATTRIBUTS

        private readonly T_Note note;
        private readonly Etat etat;
        private DateTime? dateAlarme;
        private TimeSpan? heureAlarme;
        /// <summary>
        /// A converter receives the model itself and returns the text that ContentRtf shows for
        /// logbook or custom notes.
        /// </summary>
        public delegate string ConvertContentDelegate(/* in */ NoteModel note);
        private ConvertContentDelegate convertLogbook;
        private ConvertContentDelegate convertTemplate;

        public Etat Etat
        {
            get { return etat; }
        }

        private List<DestinataireModel> destinataires = new List<DestinataireModel>();

        // CTR

        public NoteModel(T_Note note, Etat etat)
        {
            this.note = note;
            this.etat = etat;
            this.copyFrom();
        }

        private void copyFrom() 
        {
            this.Titre           = note.Titre;
            // This goes through the ContentRtf setter, which leaves the entity untouched because
            // the value is the same.
            this.ContentRtf      = note.Note;
            this.TypeAlarme      = note.TypeAlarme;
            this.NivImportance   = note.NivImportance;
            this.TypeEnvoi       = note.TypeEnvoi;
            this.Destination     = note.Destination;
            this.IsSend          = note.IsSend;
            this.IsAll           = note.IsAll;
            // The entity keeps the alarm date and time in one HeureAlarme value. The DateAlarme
            // setter keeps only its date, and its time of day goes to HeureAlarme below: a stored
            // alarm at 14:30:05 gives that day at midnight plus 14:30:05.
            DateAlarme           = note.HeureAlarme;

            if (note.HeureAlarme == null)
            {
                this.HeureAlarme = null;
            }
            else 
            {
                this.HeureAlarme = note.HeureAlarme.Value.TimeOfDay;
            }

            // Recipients are loaded on demand; an InvalidOperationException from Load is ignored,
            // and the loop goes over whatever the collection holds.
            if (!note.Note_Destinataire.IsLoaded)
            {
                try
                {
                    note.Note_Destinataire.Load();
                }
                catch (InvalidOperationException) { }
            }

            foreach (var destDb in note.Note_Destinataire)
            {
                // Each recipient becomes a model flagged true; a recipient with no linked user
                // gets a null user name.
                var destModels = new DestinataireModel(
                    destDb.IDDestinataire, 
                    true, 
                    destDb.T_User?.Utilisateur, 
                    destDb.Team,
                    destDb.Quittance,
                    destDb.Comment);
                this.destinataires.Add(destModels);
            }
        }

        public string Titre { get; set; }
        public int TypeAlarme { get; set; }
        public int NivImportance { get; set; }
        public int TypeEnvoi { get; set; }
        public string Destination { get; set; }
        public bool IsSend { get; set; }
        public bool IsAll { get; set; }
        public string TypeKeyCode { get { return note.T_Type.KeyCode; } }
        public brideRia.T_Note NoteDB { get { return note; } }

        public ConvertContentDelegate ConvertLogbook
        {
            set { this.convertLogbook = value; }
        }

        public ConvertContentDelegate ConvertTemplate
        {
            set { this.convertTemplate = value; }
        }
        /// <summary>
        /// Logbook and template notes are rendered through the converter set for them; when none is
        /// set the raw stored text is returned. A converter failure also yields the raw stored text.
        /// </summary>
        public string ContentRtf
        {
            get
            {
                try
                {
                    if (TypeNote.NoteType == T_Type.NoteTypes.Logbook)
                    {
                        return (convertLogbook == null) ? note.Note : convertLogbook(this);
                    }
                    else if (TypeNote.NoteType == T_Type.NoteTypes.Custom)
                    {
                        return (convertTemplate == null) ? note.Note : convertTemplate(this);
                    }
                    else
                    {
                        return note.Note;
                    }
                }
                catch(Exception)
                {
                    return note.Note;
                }
            }
            set
            {
                // Only a changed value is assigned to the entity.
                if (note.Note != value)
                {
                    note.Note = value;
                }
            }
        }

        public int ID { get { return note.ID; } }
        public string ObjectName { get { return note.ObjectName; } }
        public string Createur { get { return note.Createur; } }
        public T_Type.NoteTypes NoteType { get { return note.T_Type.NoteType; } }
        public DateTime DateCreation { get { return note.DateCreation; } }
        public DateTime? DateModification { get { return note.DateModification; } }
        public bool IsDocNote { get { return note.T_Type.IsDocNote; } }
        public T_Type TypeNote { get { return note.T_Type; } }
        public int IDType { get { return note.T_Type == null ? 0 : note.T_Type.ID; } }
        public List<DestinataireModel> Destinataires { get { return this.destinataires; } }
        public void UpdateDestinataires(List<DestinataireModel> dstModelList)
        {
            this.destinataires.Clear();
            this.destinataires.AddRange(dstModelList);
        }

        public DateTime? DateAlarme
        {
            // Never returns null: with no date set it returns today, so the null checks in
            // DateHeureAlarme always pass.
            get { return (this.dateAlarme == null) ? DateTime.Now.Date : this.dateAlarme.Value.Date; }
            set
            {
                if (value == null || !value.HasValue)
                {
                    this.dateAlarme = null;
                }
                else
                {
                    this.dateAlarme = value.Value.Date;
                }
            }
        }

        public TimeSpan? HeureAlarme
        {
            // Likewise falls back to the current time of day when no time is set.
            get { return (this.heureAlarme == null) ? DateTime.Now.TimeOfDay as TimeSpan? : this.heureAlarme.Value; }
            set
            {
                if (value == null || !value.HasValue)
                {
                    this.heureAlarme = null;
                }
                else
                {
                    this.heureAlarme = value.Value;
                }
            }
        }

        public DateTime? DateHeureAlarme
        {
            get
            {
                // Doc notes and notes whose alarm type equals Globals.AL_AUCUNE get no alarm.
                // Rebuilding from parts drops sub-second values, so a time of 14:30:05.750 becomes
                // 14:30:05.
                if (!IsDocNote && TypeAlarme != Globals.AL_AUCUNE && DateAlarme != null && HeureAlarme != null)
                {
                    DateTime d = DateAlarme.Value;
                    TimeSpan t = HeureAlarme.Value;
                    return new DateTime(d.Year, d.Month, d.Day, t.Hours, t.Minutes, t.Seconds);
                }
                else
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Copy the attributes of this instance in the parameter note.
        /// </summary>
        /// <param name="note">The note to fill with the attributes of this instance.</param>
        /// <returns>The parameter note.</returns>
        public T_Note CopyTo(T_Note note)
        {
            note.Titre = this.Titre;
            // Custom-type notes keep their stored text. Other types get the ContentRtf getter's
            // result, which for a logbook note with a converter set is the converter's output;
            // null is stored as an empty string.
            if (!(note.T_Type.NoteType == T_Type.NoteTypes.Custom)) 
            {
                note.Note = (this.ContentRtf == null) ? string.Empty : this.ContentRtf;
            }
            note.TypeAlarme = this.TypeAlarme;
            note.NivImportance = this.NivImportance;
            note.TypeEnvoi = this.TypeEnvoi;
            note.Destination = this.Destination;
            note.IsAll = this.IsAll;
            // Null when there is no alarm, so setting the alarm type to none also clears the
            // stored moment.
            note.HeureAlarme = this.DateHeureAlarme;
            return note;
        }
    }
}
