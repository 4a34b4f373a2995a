// Stand-in for System.DirectoryServices.ActiveDirectory: the forest, the domain and the schema are
// answered from the directory of Directory.cs (one domain, its own forest). The schema's classes
// hold the attributes that the directory's objects of that class use; an attribute's common name
// is its LDAP name in the directory's style (givenName is Given-Name).
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace System.DirectoryServices.ActiveDirectory
{
    public enum DirectoryContextType { Domain, Forest, DirectoryServer, ConfigurationSet, ApplicationPartition }

    public class ActiveDirectoryObjectNotFoundException : Exception
    {
        public ActiveDirectoryObjectNotFoundException(string message) : base(message) { }
    }

    public class DirectoryContext
    {
        public DirectoryContext(DirectoryContextType contextType, string name) : this(contextType, name, null, null) { }

        public DirectoryContext(DirectoryContextType contextType, string name, string username, string password)
        {
            ContextType = contextType;
            Name = name;
            UserName = username;
            Password = password;
        }

        public DirectoryContextType ContextType { get; private set; }
        public string Name { get; private set; }
        public string UserName { get; private set; }

        internal string Password;

        /// <summary>
        /// The directory, when the context names its domain and its credentials are good.
        /// </summary>
        internal DirectoryData Data()
        {
            DirectoryData data = DirectoryData.Current;
            if (!string.Equals(Name, data.DomainName, StringComparison.OrdinalIgnoreCase))
                throw new ActiveDirectoryObjectNotFoundException("The specified " + ContextType + " does not exist or cannot be contacted.");
            if (!string.IsNullOrEmpty(UserName) && !data.CheckCredentials(UserName, Password))
                throw new DirectoryServicesCOMException("The user name or password is incorrect.", unchecked((int)0x8007052E));
            return data;
        }
    }

    public class Forest
    {
        public string Name { get; internal set; }

        /// <summary>
        /// The forest's one domain.
        /// </summary>
        public IEnumerable Domains
        {
            get { return new[] { new Domain { Name = Name } }; }
        }

        public static Forest GetCurrentForest()
        {
            return new Forest { Name = DirectoryData.Current.DomainName };
        }
    }

    public class Domain
    {
        public string Name { get; internal set; }

        public Forest Forest
        {
            get { return new Forest { Name = Name }; }
        }

        public static Domain GetCurrentDomain()
        {
            return new Domain { Name = DirectoryData.Current.DomainName };
        }

        public static Domain GetComputerDomain()
        {
            return GetCurrentDomain();
        }

        public static Domain GetDomain(DirectoryContext context)
        {
            return new Domain { Name = context.Data().DomainName };
        }
    }

    public class ActiveDirectorySchema
    {
        private DirectoryData data;

        public static ActiveDirectorySchema GetSchema(DirectoryContext context)
        {
            return new ActiveDirectorySchema { data = context.Data() };
        }

        public ActiveDirectorySchemaClass FindClass(string ldapDisplayName)
        {
            List<DirectoryObject> objects = data.Objects.Where(o => o.Get("objectClass").Cast<string>().Contains(ldapDisplayName, StringComparer.OrdinalIgnoreCase)).ToList();
            if (objects.Count == 0)
                throw new ActiveDirectoryObjectNotFoundException("The class " + ldapDisplayName + " does not exist in the schema.");
            List<string> names = objects.SelectMany(o => o.Attributes.Keys).Where(n => !n.Equals("userPassword", StringComparison.OrdinalIgnoreCase))
                .Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(n => n).ToList();
            return new ActiveDirectorySchemaClass(names);
        }
    }

    public class ActiveDirectorySchemaClass
    {
        private readonly List<string> properties;
        internal ActiveDirectorySchemaClass(List<string> properties) { this.properties = properties; }

        public ReadOnlyActiveDirectorySchemaPropertyCollection GetAllProperties()
        {
            return new ReadOnlyActiveDirectorySchemaPropertyCollection(properties.Select(p => new ActiveDirectorySchemaProperty(p)).ToList());
        }
    }

    public class ReadOnlyActiveDirectorySchemaPropertyCollection : IEnumerable
    {
        private readonly List<ActiveDirectorySchemaProperty> properties;
        internal ReadOnlyActiveDirectorySchemaPropertyCollection(List<ActiveDirectorySchemaProperty> properties) { this.properties = properties; }
        public int Count { get { return properties.Count; } }
        public IEnumerator GetEnumerator() { return properties.GetEnumerator(); }
    }

    public class ActiveDirectorySchemaProperty
    {
        internal ActiveDirectorySchemaProperty(string name) { Name = name; }

        public string Name { get; private set; }

        public string CommonName
        {
            get
            {
                string words = Regex.Replace(Name, "(?<=[a-z0-9])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", "-");
                return char.ToUpperInvariant(words[0]) + words.Substring(1);
            }
        }

        public static ActiveDirectorySchemaProperty FindByName(DirectoryContext context, string ldapDisplayName)
        {
            if (!context.Data().Objects.Any(o => o.Attributes.ContainsKey(ldapDisplayName)))
                throw new ActiveDirectoryObjectNotFoundException("The property " + ldapDisplayName + " does not exist in the schema.");
            return new ActiveDirectorySchemaProperty(ldapDisplayName);
        }
    }
}
