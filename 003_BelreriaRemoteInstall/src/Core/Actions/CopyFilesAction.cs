/*
 * Copies files to a remote computer through its administrative share and reports progress per job.
 * When explicit credentials are given, Execute first connects to the computer's IPC$ share. It
 * then builds one MyFileCopy and registers it in two shared lists: MyFileCopies, which Cancel,
 * Pause and Resume walk, and JobsFileCopies, which ties each copy back to its job for progress
 * reports. It subscribes to the copy's events and starts it, then reads the final status. Last, it
 * disconnects, deregisters the copy and unsubscribes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Belreria.RemoteInstall.Core.Actions
{
    [Serializable]
    public class CopyFilesAction : ActionBase
    {
        /// <summary>
        /// These four overrides return fixed text and the CopyFiles type, whatever the instance's
        /// settings.
        /// </summary>
        public override string JobActionText
        {
            get
            {
                return "Copying files";
            }
        }
        public override string Name
        {
            get
            {
                return "Copy Files";
            }
        }

        public override string Description
        {
            get
            {
                return "Copies a file or multiple files.";
            }
        }

        public override ActionType TypeOfAction
        {
            get
            {
                return ActionType.CopyFiles;
            }
        }

        /// <summary>
        /// CopyTo is a local-style path on the target machine, and TranslateToRemote turns it into
        /// a UNC path. The other settings go to MyFileCopy unchanged.
        /// </summary>
        public string CopyFrom { get; set; }
        public string CopyTo { get; set; }
        public string FileName { get; set; }
        public bool Overwrite { get; set; }
        public bool IncludeSubFolders { get; set; }

        /// <summary>
        /// Holds the copies that an Execute call is running right now; every access in this class
        /// locks the list itself.
        /// </summary>
        public List<MyFileCopy> MyFileCopies = new List<MyFileCopy>();

        /// <summary>
        /// Links a copy's UniqueId to its job, because PercentChanged hands the handler only the
        /// copy.
        /// </summary>
        [Serializable]
        internal class JobToFileCopy
        {
            public ProjectJob Job { get; set; }
            public Guid FileCopyUniqueId { get; set; }
        }

        /// <summary>
        /// Execute adds entries here and GetJobFromFileCopy reads them; the shown code never
        /// removes any.
        /// </summary>
        private List<JobToFileCopy> JobsFileCopies = new List<JobToFileCopy>();

        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            // Announces the start at value 0 before any connection or copy is attempted.
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport 
            {Job = job,
            ReportType = ProgressReport.ProgressReportType.ActionValue,
            Action = this,
            Message = "Starting Copy",
            Status = ActionStatusType.InProgress,
            Value = 0,
            JobActionProgress = "Beginning...",
            }));

            ActionResult RetResult = new ActionResult();

            Boolean IsDomainLogin = false;

            // With null credentials or UseLoggedOn set, no share is connected and the copy runs
            // under the current identity.
            if (credentials != null && !credentials.UseLoggedOn)
            {
                //if we are not using logged on credentials, we connect to the "IPC$" share
                //of the remote computer with the given credentials.

                MapDrive drive = new MapDrive();
                drive.UserName = credentials.UserName;
                drive.Password = credentials.Password;
                drive.ShareName = "IPC$";
                drive.ComputerNameOrIP = computer.NameOrIP;

                // The Map result only changes the wording of the report below.
                Boolean mapped = drive.Map();
                // Set whether or not Map succeeded, so the unmap step later runs every time this
                // branch ran.
                IsDomainLogin = true;

                ProgressReport report = new ProgressReport
                {
                    Job = job,
                    ReportType = ProgressReport.ProgressReportType.ActionInfo,
                    Action = this,
                    Message = "Connection to " + computer.NameOrIP + " and share " + drive.ShareName + " was " + (mapped == true ? "successful." : " not successful."),
                    Status = ActionStatusType.InProgress,
                    Value = 0,
                };
                OnReportProgress(new ProgressReportEventArgs(report));
            }


            // For example, CopyTo "C:\Temp" on computer "host1" becomes the destination
            // \\host1\C$\Temp.
            MyFileCopy fileCopy = new MyFileCopy(CopyFrom, 
                TranslateToRemote(CopyTo, computer.NameOrIP), 
                FileName, IncludeSubFolders, Overwrite);

            fileCopy.RetryWaitSeconds = 15;
            fileCopy.RetryAttempts = 5;

            //add subscription so that we can Cancel/Pause/Resume/GetStatus/Etc
            // Jobs on other threads share both lists, so each use holds the list's lock.
            lock (MyFileCopies)
                MyFileCopies.Add(fileCopy);
            // Registered before BeginCopy, so the first PercentChanged event can already find its
            // job.
            lock (JobsFileCopies)
                this.JobsFileCopies.Add(new JobToFileCopy { FileCopyUniqueId = fileCopy.UniqueId, Job = job });

            // Handlers are attached before BeginCopy so that no early event is missed.
            fileCopy.PercentChanged += new MyFileCopy.PercentChangedEventHandler(fileCopy_PercentChanged);
            fileCopy.CopyComplete += new MyFileCopy.CopyCompleteEventHandler(fileCopy_CopyComplete);
            fileCopy.StatusChanged += new MyFileCopy.StatusChangedEventHandler(fileCopy_StatusChanged);
            fileCopy.BeginCopy();


            // The result is read as soon as BeginCopy returns, and any status other than Complete
            // counts as Failed.
            if (fileCopy.CopyStatus == MyFileCopy.CopyStatusType.Complete)
            {
                RetResult.Result = ActionStatusType.Success;
                RetResult.Message = "Copy Completed Successfully";
            }
            else
            {
                RetResult.Result = ActionStatusType.Failed;
                RetResult.Message = "Copy Failed";
            }

            if (IsDomainLogin)
            {
                // A fresh MapDrive that carries only the share and the computer is enough to
                // disconnect.
                MapDrive drive = new MapDrive();
                drive.ShareName = "IPC$";
                drive.ComputerNameOrIP = computer.NameOrIP;
                drive.UnMap();
                ProgressReport report = new ProgressReport
                {
                    Job = job,
                    Action = this,
                    Message = "Connection to " + computer.NameOrIP + " and share " + drive.ShareName + " UnMapped",
                    Status = ActionStatusType.InProgress,
                    Value = "",
                    ReportType = ProgressReport.ProgressReportType.ActionInfo
                };
                OnReportProgress(new ProgressReportEventArgs(report));
            }

            // Removed so that a later Cancel, Pause or Resume no longer reaches a copy that has
            // finished.
            lock (MyFileCopies)
                MyFileCopies.Remove(fileCopy);

            // The status handlers may already have unsubscribed; removing a handler that is no
            // longer attached does nothing for standard events.
            UnSubscribe(fileCopy);

            return RetResult;
            
        }
        /// <summary>
        /// The query is deferred, so it runs inside FirstOrDefault while the lock is held. It
        /// returns null when no entry matches the copy.
        /// </summary>
        private ProjectJob GetJobFromFileCopy(MyFileCopy fileCopy)
        {
            var jobs =
            from item in JobsFileCopies
            where item.FileCopyUniqueId.Equals(fileCopy.UniqueId)
            select item.Job;

            lock (JobsFileCopies)
                return jobs.FirstOrDefault();
        }

        /// <summary>
        /// Trims the computer name and turns every colon into "$", so a drive letter maps to its
        /// administrative share.
        /// </summary>
        private String TranslateToRemote(String destinationPath, String computerNameOrIP)
        {
            String remote = "";

            remote = @"\\" + computerNameOrIP.Trim() + @"\" + destinationPath.Replace(@":", @"$");
            return remote;
            
        }

        /// <summary>
        /// Failed and Complete end the copy's events, so the handlers are detached then; other
        /// statuses are ignored.
        /// </summary>
        void fileCopy_StatusChanged(MyFileCopy Sender, MyFileCopy.CopyStatusType Status)
        {
           
            switch (Status)
            {
                
                case MyFileCopy.CopyStatusType.Failed:
                case MyFileCopy.CopyStatusType.Complete:
                    UnSubscribe(Sender);
                    break;



            }
        }

        void fileCopy_CopyComplete(MyFileCopy Sender)
        {
           
            //unsubscribe                   
            UnSubscribe(Sender);
        }

        /// <summary>
        /// Only Percent is used, both as the numeric value and as text such as "42%"; the other
        /// arguments are ignored.
        /// </summary>
        void fileCopy_PercentChanged(MyFileCopy Sender, int Percent, long BytesSoFar, string TimeRemaining, string BitsPerSecond, int TotalPercent)
        {
           
            ProgressReport report = new ProgressReport
            {
                Job = GetJobFromFileCopy(Sender),
                ReportType = ProgressReport.ProgressReportType.ActionValue,
                Action = this,
                Message = "Copy Percent Changed",
                Status = ActionStatusType.InProgress,
                Value = Percent,
                JobActionProgress = Percent.ToString() + "%",
            };

            OnReportProgress(new ProgressReportEventArgs(report));
        }

       /// <summary>
       /// Removal works with new delegate instances because delegates for the same method and
       /// target compare equal.
       /// </summary>
       private void UnSubscribe(MyFileCopy Sender)
        {
            Sender.PercentChanged -= new MyFileCopy.PercentChangedEventHandler(fileCopy_PercentChanged);
            Sender.CopyComplete -= new MyFileCopy.CopyCompleteEventHandler(fileCopy_CopyComplete);
            Sender.StatusChanged -= new MyFileCopy.StatusChangedEventHandler(fileCopy_StatusChanged);
        }

        public override void OnReportProgress(ProgressReportEventArgs e)
        {
            base.OnReportProgress(e);
        }

        /// <summary>
        /// The lock is held for the whole loop. An exception from one copy is swallowed so that the
        /// remaining copies still get the call.
        /// </summary>
        public override void Cancel()
        {
            //stop all subscribed file copies
            lock (MyFileCopies)
            foreach (MyFileCopy Mc in MyFileCopies)
            {
                try
                {
                    Mc.StopCopy();
                }
                catch (Exception)
                {
                    
                }
            }
        }

        /// <summary>
        /// Same pattern as Cancel: each copy is paused, and its exceptions are ignored.
        /// </summary>
        public override void  Pause()
        {
            lock (MyFileCopies)
            foreach (MyFileCopy Mc in MyFileCopies)
            {
                try 
                {
                    Mc.PauseCopy();
                }
                catch (Exception)
                {
                }
            }
        }

      /// <summary>
      /// Same pattern as Cancel: each copy is resumed, and its exceptions are ignored.
      /// </summary>
      public override void  Resume()
        {
            lock (MyFileCopies)
            foreach (MyFileCopy Mc in MyFileCopies)
            {
                try
                {
                    Mc.ResumeCopy();
                }
                catch (Exception)
                {
                }
            }
            
        }

        public override string ToString()
        {
            return (this.Name + ": " + this.FileName);
        }
    }

    
}
