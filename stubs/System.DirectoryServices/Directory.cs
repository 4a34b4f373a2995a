// Stand-in for the Active Directory domain: the System.DirectoryServices assembly (namespaces
// System.DirectoryServices and System.DirectoryServices.ActiveDirectory), with only the members
// that 001 and 002 call, over a small directory held in a data file. The file is the one that
// the environment variable AD_DIRECTORY_FILE names, else directory.ldif beside this assembly.
// Paths are LDAP://server/DN, LDAP://DN, LDAP://domain (its root), LDAP://RootDSE and
// LDAP://<GUID=...>; the server must be the domain's DNS name or a host in it. Searches evaluate
// RFC 4515 filters over base, one-level and subtree scopes; binary attributes come as byte[],
// integers as int and generalized times as DateTime. A bind with a user name is checked against
// the directory's users (sAMAccountName, userPrincipalName or DOMAIN\name, and userPassword).
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Text.RegularExpressions;

namespace System.DirectoryServices
{
    internal class DirectoryObject
    {
        public string DN;
        public readonly Dictionary<string, List<object>> Attributes = new Dictionary<string, List<object>>(StringComparer.OrdinalIgnoreCase);

        public List<object> Get(string name)
        {
            List<object> values;
            return Attributes.TryGetValue(name, out values) ? values : new List<object>();
        }

        public string First(string name)
        {
            List<object> values = Get(name);
            return values.Count > 0 ? Convert.ToString(values[0]) : null;
        }
    }

    /// <summary>
    /// The directory of the data file, read once per file and change.
    /// </summary>
    internal class DirectoryData
    {
        private static readonly string[] Binary = { "objectGUID", "objectSid", "thumbnailPhoto", "tokenGroups" };
        private static readonly string[] DistinguishedNames = { "member", "memberOf", "manager", "distinguishedName", "objectCategory" };
        private static DirectoryData current;
        private static string currentKey;

        public readonly List<DirectoryObject> Objects = new List<DirectoryObject>();
        public string RootDN;
        public string DomainName;

        public static DirectoryData Current
        {
            get
            {
                string file = Environment.GetEnvironmentVariable("AD_DIRECTORY_FILE");
                if (string.IsNullOrEmpty(file))
                {
                    file = Path.Combine(Path.GetDirectoryName(typeof(DirectoryData).Assembly.Location), "directory.ldif");
                }
                string key = file + "|" + File.GetLastWriteTimeUtc(file).Ticks;
                lock (typeof(DirectoryData))
                {
                    if (key != currentKey)
                    {
                        current = new DirectoryData(file);
                        currentKey = key;
                    }
                    return current;
                }
            }
        }

        private DirectoryData(string file)
        {
            DirectoryObject entry = null;
            foreach (string raw in File.ReadAllLines(file))
            {
                string line = raw.TrimEnd();
                if (line.StartsWith("#"))
                    continue;
                if (line.Length == 0)
                {
                    entry = null;
                    continue;
                }
                int colon = line.IndexOf(':');
                string name = line.Substring(0, colon);
                bool base64 = colon + 1 < line.Length && line[colon + 1] == ':';
                string text = line.Substring(colon + (base64 ? 2 : 1)).Trim();
                if (name.Equals("dn", StringComparison.OrdinalIgnoreCase))
                {
                    entry = new DirectoryObject { DN = text };
                    Objects.Add(entry);
                    continue;
                }
                object value = base64 ? (object)Convert.FromBase64String(text) : Typed(name, text);
                if (!entry.Attributes.ContainsKey(name))
                    entry.Attributes[name] = new List<object>();
                entry.Attributes[name].Add(value);
            }

            DirectoryObject root = Objects.OrderBy(o => Dn.Parts(o.DN).Length).First();
            RootDN = root.DN;
            DomainName = string.Join(".", Dn.Parts(RootDN).Select(p => p.Substring(p.IndexOf('=') + 1)));
            foreach (DirectoryObject o in Objects)
            {
                o.Attributes["distinguishedName"] = new List<object> { o.DN };
                if (!o.Attributes.ContainsKey("name"))
                    o.Attributes["name"] = new List<object> { Dn.RdnValue(o.DN) };
                if (!o.Attributes.ContainsKey("objectGUID"))
                    o.Attributes["objectGUID"] = new List<object> { MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(Dn.Normalize(o.DN))) };
            }
            foreach (DirectoryObject group in Objects)
            {
                foreach (string member in group.Get("member").Cast<string>())
                {
                    DirectoryObject m = Find(member);
                    if (m == null)
                        continue;
                    if (!m.Attributes.ContainsKey("memberOf"))
                        m.Attributes["memberOf"] = new List<object>();
                    m.Attributes["memberOf"].Add(group.DN);
                }
            }
        }

        /// <summary>
        /// Integers are int (long past its range), SIDs in their S-1-... form become bytes, and
        /// generalized times (whenCreated: 20230412081500.0Z) become UTC dates.
        /// </summary>
        private static object Typed(string name, string text)
        {
            if (name.Equals("objectSid", StringComparison.OrdinalIgnoreCase))
                return Sid.ToBytes(text);
            if (Regex.IsMatch(text, @"^\d{14}\.\dZ$"))
                return DateTime.ParseExact(text, "yyyyMMddHHmmss.f'Z'", Globalization.CultureInfo.InvariantCulture,
                    Globalization.DateTimeStyles.AssumeUniversal | Globalization.DateTimeStyles.AdjustToUniversal);
            if (DistinguishedNames.Contains(name, StringComparer.OrdinalIgnoreCase) || !Regex.IsMatch(text, @"^-?\d{1,19}$"))
                return text;
            int i;
            return int.TryParse(text, out i) ? (object)i : long.Parse(text);
        }

        public static bool IsBinary(string name)
        {
            return Binary.Contains(name, StringComparer.OrdinalIgnoreCase);
        }

        public DirectoryObject Find(string dn)
        {
            string key = Dn.Normalize(dn);
            return Objects.FirstOrDefault(o => Dn.Normalize(o.DN) == key);
        }

        public DirectoryObject FindByGuid(Guid guid)
        {
            return Objects.FirstOrDefault(o => new Guid((byte[])o.Get("objectGUID")[0]) == guid);
        }

        public IEnumerable<DirectoryObject> Children(DirectoryObject parent)
        {
            string key = Dn.Normalize(parent.DN);
            return Objects.Where(o => Dn.Parent(o.DN) == key);
        }

        public IEnumerable<DirectoryObject> Subtree(DirectoryObject root)
        {
            string key = Dn.Normalize(root.DN);
            return Objects.Where(o => { string dn = Dn.Normalize(o.DN); return dn == key || dn.EndsWith("," + key); });
        }

        /// <summary>
        /// Computed attributes: the account's state and its groups, nested groups too.
        /// </summary>
        public List<object> Computed(DirectoryObject o, string name)
        {
            if (name.Equals("tokenGroups", StringComparison.OrdinalIgnoreCase))
            {
                List<DirectoryObject> groups = new List<DirectoryObject>();
                Queue<DirectoryObject> todo = new Queue<DirectoryObject>(new[] { o });
                while (todo.Count > 0)
                {
                    foreach (string dn in todo.Dequeue().Get("memberOf").Cast<string>())
                    {
                        DirectoryObject g = Find(dn);
                        if (g != null && !groups.Contains(g))
                        {
                            groups.Add(g);
                            todo.Enqueue(g);
                        }
                    }
                }
                return groups.Where(g => g.Get("objectSid").Count > 0).Select(g => g.Get("objectSid")[0]).ToList();
            }
            if (name.Equals("msDS-User-Account-Control-Computed", StringComparison.OrdinalIgnoreCase) && o.Get("userAccountControl").Count > 0)
            {
                // Bit 16: locked out (lockoutTime set).
                return new List<object> { o.Get("lockoutTime").Any(v => Convert.ToInt64(v) != 0) ? 16 : 0 };
            }
            return null;
        }

        /// <summary>
        /// The user for a bind: sAMAccountName, userPrincipalName or DOMAIN\name, and its
        /// userPassword.
        /// </summary>
        public bool CheckCredentials(string userName, string password)
        {
            string name = userName.Contains("\\") ? userName.Substring(userName.IndexOf('\\') + 1) : userName;
            DirectoryObject user = Objects.FirstOrDefault(o =>
                string.Equals(o.First("sAMAccountName"), name, StringComparison.OrdinalIgnoreCase) ||
                string.Equals(o.First("userPrincipalName"), userName, StringComparison.OrdinalIgnoreCase));
            return user != null && user.First("userPassword") != null && user.First("userPassword") == password;
        }
    }

    internal static class Dn
    {
        public static string[] Parts(string dn)
        {
            return Regex.Split(dn.Trim(), @"(?<!\\),").Select(p => p.Trim()).Where(p => p.Length > 0).ToArray();
        }

        public static string Normalize(string dn)
        {
            return string.Join(",", Parts(dn).Select(p => Regex.Replace(p, @"\s*=\s*", "="))).ToLowerInvariant();
        }

        public static string Parent(string dn)
        {
            return string.Join(",", Normalize(dn).Split(',').Skip(1));
        }

        public static string Rdn(string dn)
        {
            return Parts(dn)[0];
        }

        public static string RdnValue(string dn)
        {
            string rdn = Rdn(dn);
            return rdn.Substring(rdn.IndexOf('=') + 1);
        }
    }

    internal static class Sid
    {
        public static byte[] ToBytes(string sid)
        {
            string[] parts = sid.Split('-');
            List<byte> bytes = new List<byte> { byte.Parse(parts[1]), (byte)(parts.Length - 3) };
            long authority = long.Parse(parts[2]);
            for (int i = 5; i >= 0; i--)
                bytes.Add((byte)(authority >> (8 * i)));
            foreach (string sub in parts.Skip(3))
                bytes.AddRange(BitConverter.GetBytes(uint.Parse(sub)));
            return bytes.ToArray();
        }
    }

    /// <summary>
    /// An LDAP path: LDAP://[server/]DN, LDAP://domain, LDAP://RootDSE or LDAP://&lt;GUID=...&gt;.
    /// </summary>
    internal class LdapPath
    {
        public string Server;
        public string Target;

        public LdapPath(string path)
        {
            string rest = Regex.Replace(path ?? "", "^LDAP://", "", RegexOptions.IgnoreCase);
            int slash = rest.IndexOf('/');
            if (slash >= 0)
            {
                Server = rest.Substring(0, slash);
                Target = rest.Substring(slash + 1);
            }
            else if (rest.Length > 0 && !rest.Contains("=") && !rest.StartsWith("<") && !rest.Equals("RootDSE", StringComparison.OrdinalIgnoreCase))
            {
                Server = rest;
                Target = "";
            }
            else
            {
                Target = rest;
            }
        }

        public DirectoryObject Resolve(DirectoryData data)
        {
            if (Server != null && !Server.Equals(data.DomainName, StringComparison.OrdinalIgnoreCase)
                && !Server.EndsWith("." + data.DomainName, StringComparison.OrdinalIgnoreCase))
            {
                throw new DirectoryServicesCOMException("The server is not operational.", unchecked((int)0x8007203A));
            }
            if (Target.Length == 0)
                return data.Find(data.RootDN);
            if (Target.Equals("RootDSE", StringComparison.OrdinalIgnoreCase))
            {
                DirectoryObject dse = new DirectoryObject { DN = "" };
                dse.Attributes["defaultNamingContext"] = new List<object> { data.RootDN };
                dse.Attributes["rootDomainNamingContext"] = new List<object> { data.RootDN };
                dse.Attributes["dnsHostName"] = new List<object> { data.DomainName };
                return dse;
            }
            Match guid = Regex.Match(Target, @"^<GUID=([^>]*)>$", RegexOptions.IgnoreCase);
            DirectoryObject found = guid.Success ? data.FindByGuid(new Guid(guid.Groups[1].Value)) : data.Find(Target);
            if (found == null)
                throw new DirectoryServicesCOMException("There is no such object on the server.", unchecked((int)0x80072030));
            return found;
        }

        public string PathOf(DirectoryObject o)
        {
            return "LDAP://" + (Server != null ? Server + "/" : "") + o.DN;
        }
    }
}
