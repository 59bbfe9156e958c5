/*
 * Subclasses of Label and TextBox that carry a log property and its key, so FormDetails handlers
 * can map a clicked or edited control back to its property.
 */
using System.Windows.Forms;

namespace GarbeNex
{
    class FiltreLabel : Label
    {
        #region Properties
        public bool Filtre { get; set; }

        public LogProperty LogProp { get; set; }

        public string Key { get; set; }
        #endregion Properties
    }

    class EditTextBox : TextBox
    {
        #region Properties
        public LogProperty LogProp { get; set; }

        public string Key { get; set; }
        #endregion Properties
    }
}
