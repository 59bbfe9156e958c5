/*
 * Wraps InputBoxFrm in one static call: it shows the dialog over ownerForm and returns the form's
 * RetVal once Show returns.
 */
using syreTix;

namespace brideRia
{
    /// <summary>
    /// arbritary inputbox
    /// retrieve the input text by returnValue
    /// </summary>
    class InputBox
    {
        public static string getInputBox(string prompt, string title, string defaultValue, string textOk, string textCancel,System.Windows.Forms.Form ownerForm)
        {
            InputBoxFrm inputBoxDialog = new InputBoxFrm();

            inputBoxDialog.Show(ownerForm, prompt, title, defaultValue, textOk, textCancel);
            return inputBoxDialog.RetVal;
        }
    }
}
