/*
 * Shows an InputBoxFrm over ownerForm with the prompt, title, default value and button texts, then
 * returns its RetVal.
 */
using System.Windows.Forms;
using syreTix;

namespace GarbeNex
{
    class InputBox
    {
        public static string getInputBox(string prompt, string title, string defaultValue, string textOk, string textCancel, Form ownerForm)
        {
            InputBoxFrm inputBox = new InputBoxFrm();
            inputBox.Show(ownerForm, prompt, title, defaultValue, textOk, textCancel);
            return inputBox.RetVal;
        }
    }
}
