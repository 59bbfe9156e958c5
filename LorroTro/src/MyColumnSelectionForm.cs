using BrightIdeasSoftware;

namespace LorroTro
{
    class MyColumnSelectionForm : ColumnSelectionForm
    {
        /// <summary>
        /// Open on an ObjectListView to show the UI for manipulating that control
        /// </summary>
        /// <param name="olv"></param>
        public void OpenOn(OLVCustom olv, syreTix.Language language)
        {
 
            // Translation runs only when a language is given. A lookup failure is swallowed and
            // leaves the remaining texts as they are. Keys are the prefix plus the control Name,
            // and the title uses the bare prefix.
            if(language != null)
            try
            {
                this.Text = language.GetMsg("MyColumnSelectionForm_");
                foreach (System.Windows.Forms.Control c in this.Controls)
                {
                    string str = language.GetMsg("MyColumnSelectionForm_" + c.Name);
                    c.Text= str;
                }
            }
            catch { }
            // The dialog opens whether or not translation succeeded.
            base.OpenOn(olv);
        }

    }
}
