using brideRia;
using syreTix;
using System;
using System.Linq;
using System.Net;
using System.Net.Mail;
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

        private const string MAIL_SERVEUR = "//mail.example";
        private const int MAIL_PORT = 25;
        private const string USER = "alarm.user@mail.example";
        private const string PWD = "";
        private const string FROM = "alarm.sender@mail.example";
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

            // A Windows Forms timer raises Tick on the UI thread, so a slow SMTP send blocks the
            // interface for up to the 10 second timeout per note.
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
            MailMessage mail;
            SmtpClient smtp;
            string msg = "";

            // A language outside these four cases leaves msg empty, and an empty body is still
            // mailed.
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
                    msg += "Createur : " + note.T_User_Createur.Utilisateur + "\r\n";
                    break;
                case LangDef.Francais:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.T_User_Createur.Utilisateur + "\r\n";
                    break;
                case LangDef.Deutsch:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.T_User_Createur.Utilisateur + "\r\n";
                    break;
                case LangDef.Italiano:
                    msg = "ALARME ALRALIO iCAMnet " + String.Format("{0:G}", DateTime.Now) + "\r\n\r\n";
                    msg += "Alarme provenant de :\r\n";
                    msg += note.Titre + "\r\n";
                    msg += "Description :\r\n";
                    msg += note.Note + "\r\n";
                    msg += "Importance : " + note.NivImportance.ToString() + "\r\n";
                    msg += "Createur : " + note.T_User_Createur.Utilisateur + "\r\n";
                    break;
            }

            try
            {
                smtp = new SmtpClient(MAIL_SERVEUR, MAIL_PORT);
                smtp.Timeout = 10000;
                smtp.Credentials = new NetworkCredential(USER, PWD);

                // Notes flagged SMS are mailed too, so Destination must hold an e-mail address or
                // the send fails.
                mail = new MailMessage(FROM, note.Destination, "ALARME ALRALIO iCAMnet", msg);
                smtp.Send(mail);
                mail.Dispose();

                // IsSend is set only after Send returns, so a failed send leaves the note unsent
                // and it is retried on the next tick.
                bdd.DbEntities.T_Note.Where(
                notes => note.ID == notes.ID).First().IsSend = true;
                // Any failure here or earlier is swallowed by the empty catch, so neither the user
                // nor the caller learns that a send failed.
                bdd.SaveChanges();
            }
            catch (Exception)
            {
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
