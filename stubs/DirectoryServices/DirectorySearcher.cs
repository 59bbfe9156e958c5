// Stand-in for System.DirectoryServices (the LDAP directory, a sign-in service; none here, and Mono's copy fails
// with "Connect Error" without one). The directory holds the users of the file named by the environment variable
// ACCOUNTMANAGEMENT_USERS, the one stubs/AccountManagement signs in from: "login;name;guid" per line (# comments).
// A search finds every user of the file (the filter is not read), with objectguid, name and displayname (the
// name), samaccountname (the login); NativeGuid is the guid in 32 hex digits.
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.IO;
using System.Linq;

namespace System.DirectoryServices
{
    public enum AuthenticationTypes { None = 0, Secure = 1 }

    public class DirectoryEntry : ComponentModel.Component
    {
        public DirectoryEntry(string path) { Path = path; }
        public string Path { get; private set; }
        public AuthenticationTypes AuthenticationType { get; set; }
        public string NativeGuid { get; internal set; }
    }

    public class DirectorySearcher : ComponentModel.Component
    {
        public DirectorySearcher(DirectoryEntry searchRoot) { SearchRoot = searchRoot; }
        public DirectoryEntry SearchRoot { get; private set; }
        public string Filter { get; set; }
        public StringCollection PropertiesToLoad { get; } = new StringCollection();

        public SearchResultCollection FindAll()
        {
            string file = Environment.GetEnvironmentVariable("ACCOUNTMANAGEMENT_USERS");
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                throw new DirectoryServicesCOMException("No directory: the users file named by ACCOUNTMANAGEMENT_USERS is missing");
            return new SearchResultCollection(File.ReadAllLines(file).Where(l => !l.StartsWith("#")).Select(l => l.Split(';')).Where(f => f.Length >= 3)
                .Select(f => new SearchResult(f[0].Trim(), f[1].Trim(), Guid.Parse(f[2].Trim()))).ToList());
        }
    }

    public class SearchResultCollection : ReadOnlyCollection<SearchResult>, IDisposable
    {
        internal SearchResultCollection(IList<SearchResult> results) : base(results) { }

        // The results are read whole from the file: no directory handle is held.
        public void Dispose() { }
    }

    public class SearchResult
    {
        readonly Guid guid;

        internal SearchResult(string login, string name, Guid guid)
        {
            this.guid = guid;
            Properties.Add("objectguid", guid.ToByteArray());
            Properties.Add("name", name);
            Properties.Add("displayname", name);
            Properties.Add("samaccountname", login);
        }

        public ResultPropertyCollection Properties { get; } = new ResultPropertyCollection();

        public DirectoryEntry GetDirectoryEntry()
        {
            return new DirectoryEntry(Properties["name"][0].ToString()) { NativeGuid = guid.ToString("N") };
        }
    }

    /// <summary>Property name (any case) -> values.</summary>
    public class ResultPropertyCollection
    {
        readonly Dictionary<string, ResultPropertyValueCollection> values = new Dictionary<string, ResultPropertyValueCollection>(StringComparer.OrdinalIgnoreCase);
        internal void Add(string name, object value) { values[name] = new ResultPropertyValueCollection(new[] { value }); }
        public bool Contains(string propertyName) { return values.ContainsKey(propertyName); }
        public ResultPropertyValueCollection this[string name] { get { return values[name]; } }
    }

    public class ResultPropertyValueCollection : ReadOnlyCollection<object>
    {
        internal ResultPropertyValueCollection(IList<object> values) : base(values) { }
    }

    public class DirectoryServicesCOMException : Exception
    {
        public DirectoryServicesCOMException(string message) : base(message) { }
    }
}
