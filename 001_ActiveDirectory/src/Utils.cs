using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text.RegularExpressions;

namespace ActiveDirectory
{
    /// <summary>
    /// Helpers shared by the controls, and by the program through its Common class.
    /// </summary>
    public static class Utils
    {
        /// <summary>
        /// True for the kinds that hold other objects.
        /// </summary>
        public static bool IsContainer(ADObjectCategory category)
        {
            switch (category)
            {
                case ADObjectCategory.OrganizationalUnit:
                case ADObjectCategory.Container:
                case ADObjectCategory.Domain:
                case ADObjectCategory.TrustedDomain:
                case ADObjectCategory.Folder:
                case ADObjectCategory.Sites:
                case ADObjectCategory.Site:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Writes a serializable object as a string for a setting (base64 of its binary form).
        /// </summary>
        public static string SerializeToString<T>(T value)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                new BinaryFormatter().Serialize(stream, value);
                return Convert.ToBase64String(stream.ToArray());
            }
        }

        public static T DeserializeFromString<T>(string text)
        {
            using (MemoryStream stream = new MemoryStream(Convert.FromBase64String(text)))
            {
                return (T)new BinaryFormatter().Deserialize(stream);
            }
        }

        /// <summary>
        /// Splits a PascalCase name into words: "DestinationHostUnreachable" gives
        /// "Destination Host Unreachable" and "OUName" gives "OU Name". Text already split is
        /// returned unchanged.
        /// </summary>
        public static string SplitWords(string text)
        {
            return Regex.Replace(text, "(?<=[a-z0-9])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", " ");
        }
    }
}
