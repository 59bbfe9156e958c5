/*
 * Callers set title, message and allowUserChange before ShowDialog, because OnLoad reads them only
 * once. Apply looks up the user by the trimmed name and checks the typed password with
 * UserManager.VerifyPassword.
 */
using System.Drawing;
using System.Windows.Forms;

namespace brideRia
{
    /// <summary>
    /// Sign-in of a user of the database (T_User, MD5 password). With allowUserChange the signed
    /// user becomes UserManager.LoggedUser; without it the current user only confirms the
    /// password. loginResult is LoginCanceled, LoginOK or LoginWrong.
    /// </summary>
    public class UserLoginForm : FormNameEntry
    {
        public string title;
        public string message;
        public bool allowUserChange;
        /// <summary>
        /// Stays LoginCanceled when Cancel closes the dialog, because Apply is not run then.
        /// </summary>
        public UserLogin.LoginResult loginResult = UserLogin.LoginResult.LoginCanceled;

        public UserLoginForm() : base("UserLoginForm", "lUser", "lPassword")
        {
            TextBoxes[1].UseSystemPasswordChar = true;
        }

        protected override void OnLoad(System.EventArgs e)
        {
            if (!string.IsNullOrEmpty(title))
                Text = title;
            if (!string.IsNullOrEmpty(message))
                Controls.Add(new Label { Text = message, Location = new Point(12, btnOk.Top + 4), MaximumSize = new Size(200, 0), AutoSize = true });
            if (!allowUserChange)
            {
                TextBoxes[0].Text = Globals.UserLogin.LoggedUserName;
                TextBoxes[0].ReadOnly = true;
                ActiveControl = TextBoxes[1];
            }
            // Runs after the changes above, so Load handlers see the final title, text and focus.
            base.OnLoad(e);
        }

        protected override bool Apply()
        {
            InternalUser user = UserManager.GetUser(TextBoxes[0].Text.Trim());
            if (!UserManager.VerifyPassword(user, TextBoxes[1].Text))
            {
                loginResult = UserLogin.LoginResult.LoginWrong;
                // With allowUserChange, a wrong password shows a message and keeps the dialog open
                // for another try. Without it, the dialog closes with LoginWrong and the caller
                // decides what to do.
                return !allowUserChange || Refuse(Globals.Lang.GetMsg("msg_WrongPasswordFor", TextBoxes[0].Text));
            }
            if (allowUserChange)
                UserManager.LoggedUser = user;
            loginResult = UserLogin.LoginResult.LoginOK;
            return true;
        }
    }
}
