/*
 * Dialog for choosing a date and a time that are no earlier than now, using two pickers. A caller
 * may set NewDateTime before showing the dialog; if it does not, Load sets both pickers to the
 * current moment. After the dialog closes, NewDateTime combines the date from one picker with the
 * time from the other.
 */
using System;
using System.Data.SqlTypes;
using System.Windows.Forms;

using brideRia;

namespace LorroTro
{
    public partial class FormDateTimeSelect : Form
    {
        /// <summary>
        /// Retourne la nouvelle valeur de la date
        /// </summary>
        public DateTime NewDateTime
        {
            get
            {
                // Only the date part and the time part are taken, so a date at midnight plus a
                // time of 14:30 gives that day at 14:30.
                DateTime selDate = DtpTheDate.Value.Date;
                TimeSpan selTime = DtpTheTime.Value.TimeOfDay;
                DateTime selDateTime = selDate + selTime;

                return selDateTime;
            }

            set
            {
                // A value that is not in the future is replaced with now, and MinDate then blocks
                // earlier dates in the picker.
                if (value > DateTime.Now)
                {
                    DtpTheDate.Value = value;
                    DtpTheDate.MinDate = DateTime.Now;
                    DtpTheTime.Value = value;
                }
                else
                {
                    DtpTheDate.Value = DateTime.Now;
                    DtpTheDate.MinDate = DateTime.Now;
                    DtpTheTime.Value = DateTime.Now;
                }
            }
        }

        /// <summary>
        /// Affiche la boite de dialogue permettant de choisir les informations concernant un couple TheDate/TheTime
        /// </summary>
        public FormDateTimeSelect()
        {
            InitializeComponent();

            // SqlDateTime.MinValue serves as a marker meaning "not set by the caller"; Load checks
            // for it.
            DtpTheDate.Value = SqlDateTime.MinValue.Value;
            Translate();
        }


        private void FormDateTimeSelect_Load(object sender, EventArgs e)
        {
            // The marker is still there only when NewDateTime was not set before the form loaded.
            if (DtpTheDate.Value.Equals(SqlDateTime.MinValue.Value))
            {
                DtpTheDate.MinDate = DateTime.Now;
                DtpTheDate.Value = DateTime.Now;
                DtpTheTime.Value = DateTime.Now;
            }
        }

        /// <summary>
        /// Traduit les composants en fonction de la culture en cours
        /// </summary>
        private void Translate()
        {
            this.Text = Globals.Lang.GetMsg("FormDateTimeSelectTitle");
            LblTheDate.Text = Globals.Lang.GetMsg("FormDateTimeSelectTheDate");
            LblTheTime.Text = Globals.Lang.GetMsg("FormDateTimeSelectTheTime");
            BtnCancel.Text = Globals.Lang.GetMsg("btnCancel");
            BtnOk.Text = Globals.Lang.GetMsg("btnOk");
        }
    }
}
