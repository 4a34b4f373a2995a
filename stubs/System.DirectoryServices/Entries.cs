// Stand-in for System.DirectoryServices: the public classes over the directory of Directory.cs.
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Runtime.InteropServices;

namespace System.DirectoryServices
{
    [Flags]
    public enum AuthenticationTypes
    {
        None = 0, Secure = 1, Encryption = 2, SecureSocketsLayer = 2, ReadonlyServer = 4, Anonymous = 16,
        FastBind = 32, Signing = 64, Sealing = 128, Delegation = 256, ServerBind = 512
    }

    public enum SearchScope { Base, OneLevel, Subtree }

    public class DirectoryServicesCOMException : COMException
    {
        public DirectoryServicesCOMException(string message, int errorCode) : base(message, errorCode) { }
    }

    public class DirectoryEntry : Component
    {
        private DirectoryObject bound;
        private readonly List<string> refreshed = new List<string>();

        public DirectoryEntry() : this("") { }
        public DirectoryEntry(string path) : this(path, null, null) { }
        public DirectoryEntry(string path, string username, string password) : this(path, username, password, AuthenticationTypes.Secure) { }

        public DirectoryEntry(string path, string username, string password, AuthenticationTypes authenticationType)
        {
            Path = path;
            Username = username;
            Password = password;
            AuthenticationType = authenticationType;
        }

        internal DirectoryEntry(string path, string username, string password, DirectoryObject o) : this(path, username, password)
        {
            bound = o;
        }

        public string Path { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        public AuthenticationTypes AuthenticationType { get; set; }

        /// <summary>
        /// Binds on first use, as the real class does: the credentials, then the object.
        /// </summary>
        internal DirectoryObject Object
        {
            get
            {
                if (bound == null)
                {
                    DirectoryData data = DirectoryData.Current;
                    if (!string.IsNullOrEmpty(Username) && !data.CheckCredentials(Username, Password))
                        throw new DirectoryServicesCOMException("The user name or password is incorrect.", unchecked((int)0x8007052E));
                    bound = new LdapPath(Path).Resolve(data);
                }
                return bound;
            }
        }

        public string Name
        {
            get { return Object.DN.Length == 0 ? "" : Dn.Rdn(Object.DN); }
        }

        public Guid Guid
        {
            get { return new Guid((byte[])Object.Get("objectGUID")[0]); }
        }

        public string NativeGuid
        {
            get { return Guid.ToString("N"); }
        }

        public PropertyCollection Properties
        {
            get
            {
                DirectoryObject o = Object;
                PropertyCollection properties = new PropertyCollection();
                foreach (KeyValuePair<string, List<object>> a in o.Attributes.Where(a => !a.Key.Equals("userPassword", StringComparison.OrdinalIgnoreCase)))
                    properties.Add(a.Key, a.Value);
                foreach (string name in refreshed)
                {
                    List<object> values = DirectoryData.Current.Computed(o, name);
                    if (values != null)
                        properties.Add(name, values);
                }
                return properties;
            }
        }

        public void RefreshCache()
        {
            // The real RefreshCache binds and loads the cache at once, so a bad path or password
            // fails on that call. This stub only drops the bound object, so the failure shows up
            // at the next property read.
            bound = null;
        }

        /// <summary>
        /// Loads the named attributes, computed ones (tokenGroups,
        /// msDS-User-Account-Control-Computed) among them.
        /// </summary>
        public void RefreshCache(string[] propertyNames)
        {
            RefreshCache();
            refreshed.AddRange(propertyNames);
        }

        /// <summary>
        /// This stub's Close does nothing. The real Close releases the bound directory object, and
        /// a later use binds it again.
        /// </summary>
        public void Close() { }
    }

    public class PropertyValueCollection : IEnumerable
    {
        private readonly List<object> values;
        internal PropertyValueCollection(List<object> values) { this.values = values; }

        public int Count { get { return values.Count; } }
        public object this[int index] { get { return values[index]; } }

        /// <summary>
        /// Null without a value, the value itself with one, an object[] with more.
        /// </summary>
        public object Value
        {
            get { return values.Count == 0 ? null : values.Count == 1 ? values[0] : values.ToArray(); }
        }

        public IEnumerator GetEnumerator() { return values.GetEnumerator(); }
    }

    public class PropertyCollection
    {
        private readonly Dictionary<string, List<object>> values = new Dictionary<string, List<object>>(StringComparer.OrdinalIgnoreCase);

        internal void Add(string name, List<object> list) { values[name] = list; }

        public PropertyValueCollection this[string propertyName]
        {
            get
            {
                List<object> list;
                return new PropertyValueCollection(values.TryGetValue(propertyName, out list) ? list : new List<object>());
            }
        }

        public ICollection PropertyNames { get { return values.Keys.ToList(); } }
        public int Count { get { return values.Count; } }
        public bool Contains(string propertyName) { return values.ContainsKey(propertyName); }
    }

    public class DirectorySearcher : Component
    {
        public DirectorySearcher() : this(null, null) { }
        public DirectorySearcher(DirectoryEntry searchRoot) : this(searchRoot, null) { }

        public DirectorySearcher(DirectoryEntry searchRoot, string filter)
        {
            SearchRoot = searchRoot;
            Filter = filter;
            SearchScope = SearchScope.Subtree;
            PropertiesToLoad = new StringCollection();
        }

        public DirectoryEntry SearchRoot { get; set; }
        public string Filter { get; set; }
        public SearchScope SearchScope { get; set; }
        public int PageSize { get; set; }
        public int SizeLimit { get; set; }
        public StringCollection PropertiesToLoad { get; private set; }

        /// <summary>
        /// Evaluates the filter ((objectClass=*) when empty) over the root, its children or its
        /// subtree; an invalid filter throws ArgumentException as the real searcher does. Without
        /// a PageSize the domain answers with one page: its MaxPageSize of 1000 results at most.
        /// </summary>
        public SearchResultCollection FindAll()
        {
            DirectoryEntry root = SearchRoot ?? new DirectoryEntry("LDAP://" + DirectoryData.Current.DomainName);
            string text = string.IsNullOrEmpty(Filter) ? "(objectClass=*)" : Filter;
            if (!text.StartsWith("("))
                text = "(" + text + ")";
            LdapFilter filter = LdapFilter.Parse(text);
            DirectoryObject start = root.Object;
            DirectoryData data = DirectoryData.Current;
            IEnumerable<DirectoryObject> scope = SearchScope == SearchScope.Base ? new[] { start }
                : SearchScope == SearchScope.OneLevel ? data.Children(start) : data.Subtree(start);
            LdapPath path = new LdapPath(root.Path);
            List<SearchResult> results = scope.Where(o => filter.Matches(o))
                .Take(Math.Min(SizeLimit > 0 ? SizeLimit : int.MaxValue, PageSize > 0 ? int.MaxValue : 1000))
                .Select(o => new SearchResult(path.PathOf(o), o, PropertiesToLoad.Cast<string>().ToList(), root)).ToList();
            return new SearchResultCollection(results);
        }

        public SearchResult FindOne()
        {
            SearchResultCollection results = FindAll();
            return results.Count > 0 ? results[0] : null;
        }
    }

    public class SearchResult
    {
        private readonly DirectoryEntry root;

        internal SearchResult(string path, DirectoryObject o, List<string> toLoad, DirectoryEntry root)
        {
            Path = path;
            this.root = root;
            Properties = new ResultPropertyCollection();
            IEnumerable<KeyValuePair<string, List<object>>> attributes = o.Attributes.Where(a => !a.Key.Equals("userPassword", StringComparison.OrdinalIgnoreCase));
            if (toLoad.Count > 0)
                attributes = attributes.Where(a => toLoad.Contains(a.Key, StringComparer.OrdinalIgnoreCase));
            foreach (KeyValuePair<string, List<object>> a in attributes)
                Properties.Add(a.Key, a.Value);
            foreach (string name in toLoad)
            {
                List<object> computed = DirectoryData.Current.Computed(o, name);
                if (computed != null)
                    Properties.Add(name, computed);
            }
            Properties.Add("adspath", new List<object> { path });
        }

        public string Path { get; private set; }
        public ResultPropertyCollection Properties { get; private set; }

        public DirectoryEntry GetDirectoryEntry()
        {
            // No AuthenticationType is passed, so the new entry gets Secure. The real
            // GetDirectoryEntry gives it the root's authentication type along with the root's user
            // name and password.
            return new DirectoryEntry(Path, root.Username, root.Password);
        }
    }

    public class ResultPropertyValueCollection : IEnumerable
    {
        private readonly List<object> values;
        internal ResultPropertyValueCollection(List<object> values) { this.values = values; }

        public int Count { get { return values.Count; } }

        public object this[int index]
        {
            get
            {
                if (index >= values.Count)
                    throw new ArgumentOutOfRangeException("index");
                return values[index];
            }
        }

        public IEnumerator GetEnumerator() { return values.GetEnumerator(); }
    }

    /// <summary>
    /// Keys are lower case, as the real collection gives them.
    /// </summary>
    public class ResultPropertyCollection
    {
        private readonly Dictionary<string, List<object>> values = new Dictionary<string, List<object>>(StringComparer.OrdinalIgnoreCase);

        internal void Add(string name, List<object> list) { values[name.ToLowerInvariant()] = list; }

        public ResultPropertyValueCollection this[string name]
        {
            get
            {
                List<object> list;
                return new ResultPropertyValueCollection(values.TryGetValue(name, out list) ? list : new List<object>());
            }
        }

        public ICollection PropertyNames { get { return values.Keys.ToList(); } }
        public int Count { get { return values.Count; } }
        public bool Contains(string propertyName) { return values.ContainsKey(propertyName); }
    }

    public class SearchResultCollection : IEnumerable, IDisposable
    {
        private readonly List<SearchResult> results;
        internal SearchResultCollection(List<SearchResult> results) { this.results = results; }

        public int Count { get { return results.Count; } }
        public SearchResult this[int index] { get { return results[index]; } }
        public IEnumerator GetEnumerator() { return results.GetEnumerator(); }
        /// <summary>
        /// This stub's Dispose is empty. The real Dispose frees the unmanaged search handle behind
        /// the results.
        /// </summary>
        public void Dispose() { }
    }
}
