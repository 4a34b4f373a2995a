using System.Text.RegularExpressions;

namespace ActiveDirectory
{
    /// <summary>
    /// Helpers shared by the controls, and by the program through its Common class.
    /// </summary>
    public static class Utils
    {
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
