namespace brideRia
{
    /// <summary>
    /// Asks for a login name (GetLogin) or a password (GetPwd, masked). An empty string is
    /// returned after Cancel.
    /// </summary>
    public class FormPwd : FormNameEntry
    {
        public FormPwd() : base("FormPwd", "lPwd") { }

        public string GetPwd()
        {
            TextBoxes[0].UseSystemPasswordChar = true;
            return Ask(Globals.Lang.GetMsg("lPwd"));
        }

        public string GetLogin()
        {
            return Ask(Globals.Lang.GetMsg("lLogin"));
        }

        private string Ask(string caption)
        {
            Controls["lPwd"].Text = caption;
            return ShowDialog() == System.Windows.Forms.DialogResult.OK ? TextBoxes[0].Text : string.Empty;
        }
    }
}
