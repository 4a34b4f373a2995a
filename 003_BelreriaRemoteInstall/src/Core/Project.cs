/*
 * Defines a project: target computers, credentials, task list and options, plus the events raised
 * while it runs. StartProject creates a ProjectRunner, subscribes to its job reports and runs it
 * on a pool task. It blocks until RunProject returns, then raises ProjectComplete and
 * unsubscribes. Job reports are turned into failure and success counts and an overall percentage.
 * CancelProject signals the runner's cancellation source, so StartProject must have run first, or
 * ProjectRunner is null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Threading;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class ScheduleOption
    {
        public bool IsChecked { get; set; }
        public DateTime StartTime { get; set; }
    }

    /// <summary>
    /// The events are marked NonSerialized, so subscribers are not stored with a serialized project
    /// and must subscribe again after loading.
    /// </summary>
    [Serializable]
    public class Project
    {
        [field: NonSerialized()]
        public event EventHandler<EventArgs> ProjectComplete;
        [field: NonSerialized()]
        public event EventHandler<EventArgs> ProjectCancelled;
        [field: NonSerialized()]
        public event EventHandler<ProjectProgressEventArgs> ProjectProgressChanged;

        public List<Computer> Computers { get; set; }
        public CredentialsSet Credentials { get; set; }
        public int AsyncCount { get; set; }
        public ScheduleOption Schedule { get; set; }
        public TimeoutOption Timeout { get; set; }
        public TaskList Tasks { get; set; }
        private Queue<ProgressReport> _progressReportQueue;
        public ProjectStatusType Status { get; set; }

        /// <summary>
        /// Replaced by a new runner on every StartProject call.
        /// </summary>
        public ProjectRunner ProjectRunner { get; private set; }

        /// <summary>
        /// Created on first access, so callers never see null.
        /// </summary>
        public Queue<ProgressReport> ProgressReportQueue
        {
            get
            {
                if (_progressReportQueue == null)
                    _progressReportQueue = new Queue<ProgressReport>();

                return _progressReportQueue;
            }
        }

        public void StartProject()
        {
            this.ProjectRunner = new ProjectRunner(this);
            this.ProjectRunner.JobReportedProgress += new EventHandler<ProgressReportEventArgs>(ProjectRunner_JobReportedProgress);

            var taskRun = Task.Factory.StartNew(() => this.ProjectRunner.RunProject());

            // Blocks the calling thread until RunProject ends. If RunProject throws, Wait throws
            // an AggregateException, and the two steps below are skipped.
            taskRun.Wait();


            // Raised after the run returns, whether it was cancelled or not.
            OnProjectComplete();

            this.ProjectRunner.JobReportedProgress -= new EventHandler<ProgressReportEventArgs>(ProjectRunner_JobReportedProgress);
            

        }

        private void ProjectRunner_JobReportedProgress(object sender, ProgressReportEventArgs e)
        {
            // Counts are recomputed only when the reporting job has left Queued and
            // InProgress.
            if (e.ProgressReport.Job.Status != ProjectJob.StatusType.InProgress &&
                e.ProgressReport.Job.Status != ProjectJob.StatusType.Queued)
            {
                ProjectProgressEventArgs newEvent = new ProjectProgressEventArgs();
                Int32 FailureCount = (from x in this.ProjectRunner.Jobs
                                      where x.Status == ProjectJob.StatusType.Failed
                                      select x).Count();
                Int32 SuccessCount = (from x in this.ProjectRunner.Jobs
                                      where x.Status == ProjectJob.StatusType.Complete
                                      select x).Count();
                Int32 FinishedCount = FailureCount + SuccessCount;

                // For example, 3 failures plus 2 successes out of 8 jobs give 62.5, and
                // Convert.ToInt32 rounds a halfway value to the even number, so the result is 62.
                Int32 TotalPercentage = Convert.ToInt32(((decimal)FinishedCount / (decimal)this.ProjectRunner.Jobs.Count()) * 100);

                newEvent.Failures = FailureCount;
                newEvent.Successes = SuccessCount;
                newEvent.OverallProgress = TotalPercentage;
                this.OnProjectProgressChanged(newEvent);
            }
        }

        public void CancelProject()
        {
            // With throwOnFirstException set to false, every registered cancellation callback
            // runs, and their exceptions are gathered afterwards.
            this.ProjectRunner.cts.Cancel(throwOnFirstException: false);
            OnProjectCancelled();
        }

        public void OnProjectCancelled()
        {
            // Copying the delegate first means the null check and the call use the same handlers,
            // even if another thread unsubscribes in between.
            EventHandler<EventArgs> handler = this.ProjectCancelled;

            if (handler != null)
            {
                handler(this, new EventArgs());
            }
        }

        public void OnProjectComplete()
        {
            EventHandler<EventArgs> handler = this.ProjectComplete;

            if (handler != null)
            {
                handler(this, new EventArgs());
            }

        }

        public void OnProjectProgressChanged(ProjectProgressEventArgs e)
        {
            EventHandler<ProjectProgressEventArgs> handler = this.ProjectProgressChanged;

            if (handler != null)
            {
                handler(this, e);
            }

        }

        public enum ProjectStatusType
        {
            None, InProgress, Complete, Cancelled
        }


        
    }
}
