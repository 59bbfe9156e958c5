/*
 * Dialog with three pickers whose values are exposed as properties and checked when OK is pressed.
 */
using System;
using System.Windows.Forms;

namespace LorroTro
{
    /// <summary>
    /// Asks for the period of a work order generation: begin date, begin hour and end date.
    /// </summary>
    public class FormDatesSelect : FormDialogBase
    {
        private readonly DateTimePicker DtpBeginDate = new DateTimePicker { Format = DateTimePickerFormat.Short };
        private readonly DateTimePicker DtpBeginHour = new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true };
        private readonly DateTimePicker DtpEndDate = new DateTimePicker { Format = DateTimePickerFormat.Short };

        /// <summary>
        /// Setting BeginDate also sets the hour picker from the same value, so one assignment fills
        /// both pickers. The getters return the full picker values.
        /// </summary>
        public DateTime BeginDate { get { return DtpBeginDate.Value; } set { DtpBeginDate.Value = value; DtpBeginHour.Value = value; } }
        public DateTime BeginHour { get { return DtpBeginHour.Value; } set { DtpBeginHour.Value = value; } }
        public DateTime EndDate { get { return DtpEndDate.Value; } set { DtpEndDate.Value = value; } }

        public FormDatesSelect()
        {
            Text = Msg("FormDatesSelectTitle");
            AddField("FormDatesSelectBeginDate", DtpBeginDate);
            AddField("FormDatesSelectBeginHour", DtpBeginHour);
            AddField("FormDatesSelectEndDate", DtpEndDate);
            ClientSize = new System.Drawing.Size(360, 150);
            // An end that is not later than the begin resets DialogResult to None, so OK leaves
            // the dialog open. The test compares full date and time values.
            BtnOk.Click += (s, e) => { if (EndDate <= BeginDate) DialogResult = DialogResult.None; };
        }
    }
}
