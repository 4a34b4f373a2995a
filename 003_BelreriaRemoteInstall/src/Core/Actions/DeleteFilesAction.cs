/*
 * Deletes files on a target computer through WMI. Execute may first connect to the IPC$ share with
 * explicit credentials, then builds a WMI scope, runs DeleteFilesWithWMI, and afterwards drops the
 * share connection. DeleteFilesWithWMI finds CIM_DataFile objects by path and name pattern and
 * calls Delete on each one; when asked, it also deletes the subfolders or the folder itself.
 * Setting FileName fills the private FilePath, which keeps the two in step for the WQL queries.
 * Each WMI return code is turned into text by GetDescriptionFromErrorCode and sent as a progress
 * report, and the outcome is returned in an ActionResult.
 */
namespace Belreria.RemoteInstall.Core.Actions
{
    using System;
    using System.ComponentModel;
    using System.IO;
    using System.Linq;
    using System.Management;


    [Serializable]
	public class DeleteFilesAction : ActionBase
    {
        #region Properties

        private string fileName;

        public string FileName
        {
            get
            {
                return this.fileName;
            }

            set
            {
                // Each single backslash is doubled unless the value already holds a double one, so
                // an already escaped name is kept as is; for example C:\Temp\a.txt becomes
                // C:\\Temp\\a.txt.
                if (!value.Contains(@"\\"))
                {
                    value = value.Replace(@"\", @"\\");
                }

                this.fileName = value;
                // FilePath is derived here, so it always follows the latest FileName.
                this.FilePath = this.GetPathFromFileName();
            }
        }

        /// <summary>
        /// Holds the directory in the form the CIM_DataFile Path query uses, with no drive letter
        /// and with doubled backslashes; it is empty until FileName is set.
        /// </summary>
        private string FilePath = "";

        /// <summary>
        /// When true, the subdirectories of the file's folder are deleted after the files.
        /// </summary>
        public bool IncludeSubFolders { get; set; }

        /// <summary>
        /// When true, the folder that holds the files is itself deleted last.
        /// </summary>
        public bool DeleteDirectory { get; set; }

        #endregion

        #region Overrides of ActionBase

        public override string Name
        {
            get { return "Delete Files"; }
        }

        public override string Description
        {
            get { return "Deletes a file or multiple files."; }
        }

        public override ActionType TypeOfAction
        {
            get { return ActionType.DeleteFiles; }
        }

        public override string JobActionText
        {
            get { return "Deleting File(s)"; }
        }

        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport
                {
                    Job = job,
                    ReportType = ProgressReport.ProgressReportType.ActionInfo,
                    Action = this,
                    Message = "Starting Delete",
                    Status = ActionStatusType.InProgress,
                    Value = 0,
                    JobActionProgress = "Beginning..."
                }));

            ActionResult result = new ActionResult();

            // Records that an IPC$ connection was attempted, so that it can be undone after the
            // delete.
            bool shareMapped = false;
            // A null credentials set skips the share connection here, but GetWMIScope reads the
            // credentials of a remote computer and fails on null.
            if (credentials != null)
            {
                if (!credentials.UseLoggedOn)
                {
                    MapDrive drive = new MapDrive();
                    drive.UserName = credentials.UserName;
                    drive.Password = credentials.Password;
                    drive.ShareName = "IPC$";
                    drive.ComputerNameOrIP = computer.NameOrIP;
                    // The value of mapped only chooses the wording of the report; the disconnect
                    // below runs whenever a connection was attempted.
                    bool mapped = drive.Map();
                    shareMapped = true;
                    ProgressReport rprt = new ProgressReport
                    { Job = job, 
                      ReportType = ProgressReport.ProgressReportType.ActionInfo, 
                      Action = this, 
                      Message = "Connection to " + computer.NameOrIP + " and share " + drive.ShareName + " was " + (mapped ? "successful." : " not successful."), 
                      Status = ActionStatusType.InProgress, 
                      Value = 0 };
                    OnReportProgress(new ProgressReportEventArgs(rprt));
                }
            }

            ManagementScope scope = GetWMIScope(computer, credentials);

           this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport
                                                                                 {
                                                                                     Job = job,
                                                                                     ReportType = ProgressReport.ProgressReportType.ActionValue,
                                                                                     Action = this,
                                                                                     Message = "Starting Delete",
                                                                                     Status = ActionStatusType.InProgress,
                                                                                     Value = 0,
                                                                                     JobActionProgress = "..."
                                                                                 }));

            

            // The ActionResult is changed only on failure, so a successful delete returns it as it
            // was constructed.
            if (!DeleteFilesWithWMI(scope, job))
            {
                result.Result = ActionStatusType.Failed;
                result.Message = "Deleting of the file(s) " + FileName + " was not successful.";
            }

            // The disconnect runs after the delete, whether or not the delete succeeded, and uses
            // a fresh MapDrive given only the share and computer name.
            if (shareMapped)
            {
                MapDrive drive = new MapDrive();
                drive.ShareName = "IPC$";
                drive.ComputerNameOrIP = computer.NameOrIP;
                drive.UnMap();

                ProgressReport rprt = new ProgressReport
               {
                   Job = job,
                   Action = this,
                   Message = "Connection to " + computer.NameOrIP + " and share " + drive.ShareName + " UnMapped",
                   Status = ActionStatusType.InProgress,
                   Value = "",
                   ReportType = ProgressReport.ProgressReportType.ActionInfo
               };
                OnReportProgress(new ProgressReportEventArgs(rprt));
            }
            return result;

        }

       
        #endregion

        #region Methods

        private bool DeleteFilesWithWMI(ManagementScope scope, ProjectJob job)
        {
            bool returnValue = false;
            string result = "";

            try
            {
                // Files are selected by FilePath and by FileName, with each * turned into the WQL
                // wildcard %. Single quotes are escaped so that a name containing one does not end
                // the string literal.
                ObjectQuery query = new ObjectQuery("SELECT * FROM CIM_DATAFILE WHERE Path = '" + EscapeWqlValue(FilePath) + "' AND Name LIKE '" + EscapeWqlValue(FileName.Replace("*", "%")) + "'");
                var searcher = new ManagementObjectSearcher(scope, query);
                var objects = searcher.Get();
                // errSeen collects failures across the file loop and both folder steps, so one
                // nonzero code anywhere fails the whole action.
                bool errSeen = false;

                // If nothing matches, the loop does not run, result stays empty, and the delete
                // counts as successful.
                foreach (ManagementObject o in objects)
                {
                    var outParams = o.InvokeMethod("Delete", null, null);
                    int retVal = Convert.ToInt32(outParams["ReturnValue"].ToString());
                    // result keeps only the text of the latest return code, while errSeen
                    // remembers whether any code was nonzero.
                    result = GetDescriptionFromErrorCode(retVal);
                    if (retVal != 0)
                    {
                        errSeen = true;
                    }

                }

                if (IncludeSubFolders)
                {
                    // Subfolders are taken from the directory part of FileName, not from FilePath.
                    int res = DeleteSubFolders(Path.GetDirectoryName(FileName), scope);
                    if (res != 0)
                    {
                        result = GetDescriptionFromErrorCode(res);
                        errSeen = true;
                    }

                }

                // The folder delete comes last, after its files and, when requested, its
                // subfolders.
                if (DeleteDirectory)
                {
                    int res = DeleteADirectory(Path.GetDirectoryName(FileName), scope);
                    if (res != 0)
                    {
                        result = GetDescriptionFromErrorCode(res);
                        errSeen = true;
                    }
                }

                // The success and failure reports differ only in Status; both carry the last
                // description as message and as progress text.
                if (!errSeen)
                {
                    OnReportProgress(new ProgressReportEventArgs(new ProgressReport
                                                                 {
                                                                     Job = job,
                                                                     ReportType = ProgressReport.ProgressReportType.ActionValue,
                                                                     Action = this,
                                                                     Message = result,
                                                                     Status = ActionStatusType.Success,
                                                                     Value = "",
                                                                     JobActionProgress = result
                                                                 }));
                }
                else
                {
                    OnReportProgress(new ProgressReportEventArgs(new ProgressReport
                     {
                         Job = job,
                         ReportType = ProgressReport.ProgressReportType.ActionValue,
                         Action = this,
                         Message = result,
                         Status = ActionStatusType.Failed,
                         Value = "",
                         JobActionProgress = result
                     }));
                }
                returnValue = !errSeen;

            }
            catch (Exception exc)
            {
                // Any exception, from the query or from a Delete call, is reported as a failure
                // and ends the method with false, which skips any steps not yet run.
                OnReportProgress(new ProgressReportEventArgs(
                    new ProgressReport
                    {
                        Job = job,
                        ReportType = ProgressReport.ProgressReportType.ActionValue,
                        Action = this,
                        Message = "Failed: Deleting of the file(s) " + FileName + " was not succesful. The error was: " + exc.Message,
                        Status = ActionStatusType.Failed,
                        Value = "",
                        JobActionProgress = "Failed"
                    }));
                return false;
            }
            return returnValue;
        }

        /// <summary>
        /// Deletes each direct subdirectory of the given folder through Win32_Subdirectory
        /// associations. It returns 0 when every delete succeeds and otherwise the last nonzero
        /// code.
        /// </summary>
        private int DeleteSubFolders(string directory, ManagementScope scope)
        {
            int result = 0;
            // Doubles backslashes for the WQL object path, as DeleteADirectory does.
            directory = directory.Replace(@"\", @"\\");
            try
            {
                // ResultRole = PartComponent returns the child directories of the named folder
                // rather than its parent.
                ObjectQuery query = new ObjectQuery("Associators of {Win32_Directory.Name='" + EscapeWqlValue(directory) + "'} Where AssocClass = Win32_Subdirectory ResultRole = PartComponent");
                var searcher = new ManagementObjectSearcher(scope, query);
                var objects = searcher.Get();
                foreach (ManagementObject o in objects)
                {
                    var outParams = o.InvokeMethod("Delete", null, null);
                    int retVal = Convert.ToInt32(outParams["ReturnValue"].ToString());
                    if (retVal != 0)
                    {
                        result = retVal;
                    }

                }
            }
            catch(Exception exc)
            {
                // Any exception is reported as 100, which GetDescriptionFromErrorCode maps to
                // "Unknown error".
                result = 100;
            }
            

            return result;

        }

        /// <summary>
        /// Deletes the Win32_Directory with exactly this name and returns 0, the last nonzero WMI
        /// code, or 100 on an exception.
        /// </summary>
        private int DeleteADirectory(string directory, ManagementScope scope)
        {
            int result = 0;
            directory = directory.Replace(@"\", @"\\");
            try
            {
                ObjectQuery query = new ObjectQuery("SELECT * FROM Win32_Directory WHERE Name='" + EscapeWqlValue(directory) + "'");
                var searcher = new ManagementObjectSearcher(scope, query);
                var objects = searcher.Get();
                foreach (ManagementObject o in objects)
                {
                    var outParams = o.InvokeMethod("Delete", null, null);
                    int retVal = Convert.ToInt32(outParams["ReturnValue"].ToString());
                    if (retVal != 0)
                    {
                        result = retVal;
                    }

                }
            }
            catch (Exception exc)
            {
                result = 100;
            }
             

            return result;
        }

        private static string EscapeWqlValue(string value)
        {
            // A null value is passed through unchanged; otherwise each ' becomes \' so it can sit
            // inside a quoted WQL string.
            return value == null ? null : value.Replace("'", @"\'");
        }

        /// <summary>
        /// Builds the Path form of the folder. A path containing a colon loses its first two
        /// characters, a path starting with a backslash is kept, and any other path gives an empty
        /// string. For example, C:\Temp becomes \Temp\ and then, after doubling, \\Temp\\.
        /// </summary>
        private string GetPathFromFileName()
        {
            string result = "";
            string path = Path.GetDirectoryName(this.fileName);
            if (path.Contains(":"))
            {
                result = path.Substring(2) + @"\";
            }
            else if (path.StartsWith(@"\"))
            {
                result = path + @"\";
            }
            return result.Replace(@"\", @"\\");
        }

        /// <summary>
        /// Maps a WMI Delete return code to a message; codes not listed, including 100 from the
        /// helper methods, give "Unknown error".
        /// </summary>
        private string GetDescriptionFromErrorCode(int errCode)
        {
            string result = "Unknown Error";
    
            switch (errCode)
            {
                case 0:
                    result = "Success.";
                    break;
                case 2:
                    result = "Access denied."; 
                    break;
                case 8:
                    result ="Unspecified failure.";
                    break;
                case 9:
                    result = "Invalid object."; 
                    break;
                case 10:
                    result ="Object already exists.";
                    break;
                case 11:
                    result = "File system not NTFS.";
                    break;
                case 12:
                    result = "Platform not Windows NT or Windows 2000.";
                    break;
                case 13:
                    result ="Drive not the same."; 
                    break;
                case 14: 
                    result ="Directory not empty.";
                    break;
                case 15:
                    result = "Sharing violation."; 
                    break;
                case 16:
                    result ="Invalid start file.";
                    break;
                case 17:
                    result = "Privilege not held."; 
                    break;
                case 21: 
                    result = "Invalid parameter.";
                    break;
                default:
                    result = "Unknown error";
                    break;
            }
            return result;
        }

        #endregion

        #region Overrides of Object

        public override string ToString()
        {
            // FilePath and DeleteDirectory do not appear in this text.
            return Name + ": " + FileName + ", Subfolders=" + IncludeSubFolders;
        }

        #endregion
    }
}
