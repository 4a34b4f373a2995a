// Stand-in for System.DirectoryServices: RFC 4515 search filters, evaluated over the directory of
// Directory.cs: and, or, not, equality, presence, substrings, >= and <=, with \XX escapes.
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace System.DirectoryServices
{
    internal abstract class LdapFilter
    {
        public abstract bool Matches(DirectoryObject o);

        public static LdapFilter Parse(string text)
        {
            int position = 0;
            LdapFilter filter;
            try
            {
                filter = ParseFilter(text, ref position);
            }
            catch (FormatException)
            {
                filter = null;
            }
            if (filter == null || position != text.Length)
                throw new ArgumentException("The " + text + " search filter is invalid.");
            return filter;
        }

        private static LdapFilter ParseFilter(string text, ref int position)
        {
            Expect(text, ref position, '(');
            if (position >= text.Length)
                throw new FormatException();
            LdapFilter filter;
            char op = text[position];
            if (op == '&' || op == '|')
            {
                position++;
                List<LdapFilter> parts = new List<LdapFilter>();
                while (position < text.Length && text[position] == '(')
                    parts.Add(ParseFilter(text, ref position));
                if (parts.Count == 0)
                    throw new FormatException();
                filter = new Combined(op == '&', parts);
            }
            else if (op == '!')
            {
                position++;
                filter = new Not(ParseFilter(text, ref position));
            }
            else
            {
                int end = text.IndexOf(')', position);
                if (end < 0)
                    throw new FormatException();
                filter = Item.ParseItem(text.Substring(position, end - position));
                position = end;
            }
            Expect(text, ref position, ')');
            return filter;
        }

        private static void Expect(string text, ref int position, char c)
        {
            if (position >= text.Length || text[position] != c)
                throw new FormatException();
            position++;
        }

        private class Combined : LdapFilter
        {
            private readonly bool all;
            private readonly List<LdapFilter> parts;
            public Combined(bool all, List<LdapFilter> parts) { this.all = all; this.parts = parts; }
            public override bool Matches(DirectoryObject o) { return all ? parts.All(p => p.Matches(o)) : parts.Any(p => p.Matches(o)); }
        }

        private class Not : LdapFilter
        {
            private readonly LdapFilter inner;
            public Not(LdapFilter inner) { this.inner = inner; }
            public override bool Matches(DirectoryObject o) { return !inner.Matches(o); }
        }

        private class Item : LdapFilter
        {
            private string attribute;
            private string op;
            private List<byte[]> pieces;

            public static Item ParseItem(string text)
            {
                // An extensible match such as attr:rule:=value does not fit this pattern, so Parse
                // throws ArgumentException for it. The real searcher sends such a filter on, and
                // Active Directory evaluates it.
                Match m = Regex.Match(text, @"^([A-Za-z][\w-]*|\d+(?:\.\d+)*)(=|>=|<=|~=)(.*)$");
                if (!m.Success || m.Groups[3].Value.Contains("(") || m.Groups[3].Value.Contains(")"))
                    throw new FormatException();
                Item item = new Item { attribute = m.Groups[1].Value, op = m.Groups[2].Value };
                item.pieces = m.Groups[3].Value.Split('*').Select(Unescape).ToList();
                if (item.op != "=" && item.pieces.Count > 1)
                    throw new FormatException();
                return item;
            }

            private static byte[] Unescape(string value)
            {
                List<byte> bytes = new List<byte>();
                for (int i = 0; i < value.Length; i++)
                {
                    if (value[i] == '\\')
                    {
                        if (i + 2 >= value.Length)
                            throw new FormatException();
                        bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16));
                        i += 2;
                    }
                    else
                    {
                        bytes.AddRange(Encoding.UTF8.GetBytes(value[i].ToString()));
                    }
                }
                return bytes.ToArray();
            }

            public override bool Matches(DirectoryObject o)
            {
                List<object> values = o.Get(attribute);
                if (op == "=" && pieces.Count == 2 && pieces[0].Length == 0 && pieces[1].Length == 0)
                    return values.Count > 0;
                return values.Any(Match);
            }

            private bool Match(object value)
            {
                if (value is byte[])
                    return pieces.Count == 1 && op == "=" && ((byte[])value).SequenceEqual(pieces[0]);
                string text = Convert.ToString(value);
                string wanted = Encoding.UTF8.GetString(pieces[0]);
                if (pieces.Count > 1)
                {
                    string pattern = "^" + string.Join(".*", pieces.Select(p => Regex.Escape(Encoding.UTF8.GetString(p)))) + "$";
                    return Regex.IsMatch(text, pattern, RegexOptions.IgnoreCase | RegexOptions.Singleline);
                }
                if (op == ">=" || op == "<=")
                {
                    long a, b;
                    int compare = long.TryParse(text, out a) && long.TryParse(wanted, out b) ? a.CompareTo(b)
                        : string.Compare(text, wanted, StringComparison.OrdinalIgnoreCase);
                    return op == ">=" ? compare >= 0 : compare <= 0;
                }
                if (text.Contains("=") && wanted.Contains("="))
                    return Dn.Normalize(text) == Dn.Normalize(wanted);
                return string.Equals(text, wanted, StringComparison.OrdinalIgnoreCase);
            }
        }
    }
}
