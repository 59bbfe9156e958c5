using brideRia;
using syreTix;
using System;
using System.Linq;
using System.Windows.Forms;

namespace AlraLio
{
    /// <summary>
    /// Building an instance runs one alarm check at once and then starts a one-minute timer, so the
    /// object has to live as long as checks should go on.
    /// </summary>
    public class EnvoiSMS_Mail
    {
        #region Fields

        private const int INTERVALE_VERIF = 60000;
        private const int AL_AUCUNE = 0;
        private const int AL_UNIQUE = 1;
        private const int AL_ON_OPEN = 2;
        private const int EN_AUCUN = 0;
        private const int EN_SMS = 1;
        private const int EN_MAIL = 2;

        private DBConnector bdd = new DBConnector();
        private LangDef language = Globals.Lang.Lang;
        private Timer tempoVerifAlarme;

        #endregion Fields

        #region Constructors

        public EnvoiSMS_Mail()
        {
            // The first check runs before the timer starts, so alarms already due are sent without
            // waiting a full minute.
            VerifAlarme();

            // A Windows Forms timer raises Tick on the UI thread, so a slow answer of the plant
            // server blocks the interface.
            tempoVerifAlarme = new Timer();
            tempoVerifAlarme.Interval = INTERVALE_VERIF;
            tempoVerifAlarme.Tick += TempoVerifAlarme_Tick;
            tempoVerifAlarme.Start();
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Envoie une note par SMS et/ou mail
        /// </summary>
        /// <param name="note">la note à envoyer</param>
        private void SendSMSMail(T_Note note)
        {
            string msg = "";

            // A language outside these four cases leaves msg empty, and an empty body is still
            // mailed. Createur is empty for the notes of ICAMUSERS=FALSE (no user row).
            switch (language)
            {
                case LangDef.English:
                    // {0:G} prints the send time in the current culture's general date and time
                    // format, not the alarm time.
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.Createur + "\r\n";
                    break;
                case LangDef.Francais:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.Createur + "\r\n";
                    break;
                case LangDef.Deutsch:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.Createur + "\r\n";
                    break;
                case LangDef.Italiano:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.Createur + "\r\n";
                    break;
            }

            try
            {
                // The plant server sends it (SMS or mail service): destination, subject, text.
                string command = note.Destination + "%\t" + "ALARME ALRALIO iCAMnet" + "%\t" + msg;
                if (!(note.TypeEnvoi == EN_SMS ? bdd.SendSmsMail(command) : bdd.SendSmtp(command))) return;

                // IsSend is set only once the server took it, so a failed send leaves the note unsent
                // and it is retried on the next tick.
                bdd.DbEntities.T_Note.Where(
                notes => note.ID == notes.ID).First().IsSend = true;
                // Any failure here or earlier is caught and written to the plugin's log; the caller
                // does not see it.
                bdd.SaveChanges();
            }
            catch (Exception ex)
            {
                Globals.LogSystem.WriteLog(string.Format("[EnvoiSMS_Mail.SendSMSMail] Envoi de la note {0} impossible : {1}", note.ID, ex), true);
            }
        }

        private void TempoVerifAlarme_Tick(object sender, EventArgs e)
        {
            VerifAlarme();
        }

        private void VerifAlarme()
        {
            // The first filter runs in the database; the HeureAlarme comparison runs in memory on
            // DateTime.Now after ToList, and the second ToList lets SendSMSMail change notes while
            // the loop runs.
            foreach (T_Note note in bdd.DbEntities.T_Note.Where(note => note.TypeAlarme == AL_UNIQUE && note.IsSend == false &&
                                                                                        (note.TypeEnvoi == EN_MAIL || note.TypeEnvoi == EN_SMS)).ToList().Where(
                                                                                        note => DateTime.Now.CompareTo(note.HeureAlarme) > 0).ToList())
            {
                // Notes are sent one after another, so one note failing does not stop the rest.
                SendSMSMail(note);
            }
        }

        #endregion Methods
    }
}
