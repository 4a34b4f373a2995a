/*
 * Connects to and disconnects from a remote share by running net.exe in a hidden window and
 * waiting for it to exit. Map builds the UNC path from ComputerNameOrIP and ShareName and adds
 * credentials only when UserName is set. UnMap removes the IPC$ connection to the same host.
 * QuoteArgument wraps each value so that spaces, quotes and backslashes reach net.exe intact.
 */
using System;
using System.Linq;
using System.Text;
using System.Management;
using System.Diagnostics;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class MapDrive
    {
        #region Properties
        public string ComputerNameOrIP
        {
            get;
            set;
        }
        public string ShareName
        {
            get;
            set;
        }
        public string UserName
        {
            get;
            set;
        }
        public string Password
        {
            get;
            set;
        }
        #endregion

        #region Functions
        public bool Map()
        {
            Boolean result = false;

            System.Diagnostics.Process mprProcess = new System.Diagnostics.Process();
            
            mprProcess.StartInfo.FileName = "net.exe";
            // For "srv", "d$", user "u" and password "p" this produces: use "\\srv\d$" /USER:"u"
            // "p".
            mprProcess.StartInfo.Arguments = "use " + 
                QuoteArgument("\\\\" + ComputerNameOrIP + "\\" + ShareName) + 
                ((string.IsNullOrEmpty(UserName)) ? "" : " /USER:" + QuoteArgument(UserName) + " " + QuoteArgument(Password));
            mprProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
            mprProcess.Start();
            mprProcess.WaitForExit();

            // Success is reported only for exit code 0; any other code returns false.
            if (mprProcess.ExitCode == 0)
            {
                result = true;
            }

            mprProcess.Dispose();
            
            return result;
        }   
        public bool UnMap()
        {
            Boolean result = false;

            System.Diagnostics.Process mprProcess = new System.Diagnostics.Process();

            mprProcess.StartInfo.FileName = "net.exe";
            // This targets \\host\IPC$ rather than ShareName; /D deletes the connection and /Y
            // answers any prompt.
            mprProcess.StartInfo.Arguments = "use " + 
                QuoteArgument("\\\\" + ComputerNameOrIP + "\\IPC$") + " /D /Y";
            mprProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
            mprProcess.Start();
            mprProcess.WaitForExit();
            mprProcess.Dispose();

            // Always assume true
            result = true;

            return result;
        }

        /// <summary>
        /// Applies Windows command-line quoting: backslashes stay literal unless they come before a
        /// quote or the closing quote.
        /// </summary>
        private static string QuoteArgument(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                // Null or empty input returns "" with no quotes, so an empty Password adds nothing
                // after the user name.
                return value ?? "";
            }

            StringBuilder quoted = new StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in value)
            {
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }
                if (c == '"')
                {
                    // Backslashes before a quote are doubled and one more is added to escape it,
                    // so a\"b becomes "a\\\"b".
                    quoted.Append('\\', backslashes * 2 + 1);
                }
                else
                {
                    quoted.Append('\\', backslashes);
                }
                backslashes = 0;
                quoted.Append(c);
            }
            // Trailing backslashes are doubled so the closing quote is not escaped, so C:\x\
            // becomes "C:\x\\".
            quoted.Append('\\', backslashes * 2);
            quoted.Append('"');
            return quoted.ToString();
        }
        #endregion
    }
}
