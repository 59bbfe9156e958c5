// Stand-in for System.DirectoryServices.AccountManagement (the Active Directory account API; not in Mono, and no
// directory service here). UserPrincipal.Current answers from a local users file named by the environment
// variable ACCOUNTMANAGEMENT_USERS: one user a line, "login;name;guid" (lines starting with # are comments).
// The signed-in user is the login of this process (Environment.UserName); a user the file does not list is
// refused, as the directory refuses an account it does not hold.
using System.IO;

namespace System.DirectoryServices.AccountManagement
{
    public class UserPrincipal
    {
        public const string UsersFileVariable = "ACCOUNTMANAGEMENT_USERS";

        private UserPrincipal(string name, Guid guid)
        {
            Name = name;
            Guid = guid;
        }

        public string Name { get; private set; }
        public Guid? Guid { get; private set; }

        public static UserPrincipal Current
        {
            get
            {
                string file = Environment.GetEnvironmentVariable(UsersFileVariable);
                if (string.IsNullOrEmpty(file) || !File.Exists(file))
                    throw new PrincipalOperationException("No directory: the users file named by " + UsersFileVariable + " is missing");
                foreach (string line in File.ReadAllLines(file))
                {
                    string[] fields = line.Split(';');
                    if (line.StartsWith("#") || fields.Length < 3)
                        continue;
                    if (string.Equals(fields[0].Trim(), Environment.UserName, StringComparison.OrdinalIgnoreCase))
                        return new UserPrincipal(fields[1].Trim(), System.Guid.Parse(fields[2].Trim()));
                }
                throw new PrincipalOperationException("The directory holds no account '" + Environment.UserName + "'");
            }
        }
    }

    public class PrincipalOperationException : Exception
    {
        public PrincipalOperationException(string message) : base(message)
        {
        }
    }
}
