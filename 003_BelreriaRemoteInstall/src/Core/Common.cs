using System;
using System.IO;

namespace Belreria.RemoteInstall.Core
{
    /// <summary>
    /// The program's shared helpers and its application log, which the jobs write to from their
    /// parallel threads.
    /// </summary>
    public class Common
    {
        private static readonly Common instance = new Common();
        private readonly object logLock = new object();

        /// <summary>
        /// The application log: BelreriaRemoteInstall.log in the temporary folder.
        /// </summary>
        private readonly string logPath = Path.Combine(Path.GetTempPath(), "BelreriaRemoteInstall.log");

        public static Common Instance
        {
            get { return instance; }
        }

        private Common()
        {
        }

        /// <summary>
        /// Appends a line stamped with local time; one writer at a time.
        /// </summary>
        public void AddToLog(string message)
        {
            lock (logLock)
            {
                File.AppendAllText(logPath, DateTime.Now.ToString() + ": " + message + Environment.NewLine);
            }
        }

        public static string SplitWords(string text)
        {
            return ActiveDirectory.Utils.SplitWords(text);
        }
    }
}
