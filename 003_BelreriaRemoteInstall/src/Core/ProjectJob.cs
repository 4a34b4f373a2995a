/*
 * Runs one target computer's task list in order and records the outcome. ExecuteJob starts each
 * action on its own task, waits on it under the timeout option and the cancellation token, and
 * stops at the first action that fails, times out or is cancelled. Along the way it fills in
 * Status, LastError, StartTime, EndTime and the log text. Progress from the running action arrives
 * through Action_ReportProgress, which keeps only reports for this job and forwards them to the
 * owning ProjectRunner. The job also sends its own job-level reports there after each action and
 * at the end.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Threading;
using Belreria.RemoteInstall.Core.Actions;

namespace Belreria.RemoteInstall.Core
{
    /// <summary>
    /// Carries a job to event handlers.
    /// </summary>
    public class ProjectJobEventArgs  : EventArgs
    {
        public ProjectJob Job { get; set; }
        public ProjectJobEventArgs(ProjectJob projectJob)
        {
            Job = projectJob;
        }
    }

    [Serializable]
    public class ProjectJob
    {
        /// <summary>
        /// The constructor sets Queued and ExecuteJob sets InProgress when it starts; when
        /// ExecuteJob returns, the status is Complete, Failed or Cancelled.
        /// </summary>
        public enum StatusType
        {
            Queued,
            InProgress,
            Complete,
            Cancelled,
            Failed
        }

        /// <summary>
        /// Holds the JobActionProgress text from the latest forwarded action report, for example
        /// "Success" or "Failed" from a shutdown action.
        /// </summary>
        public string ActionStatus = "...";

        public StatusType Status;

        public int Index { get; set; }
        public Computer Computer { get; set; }
        public TaskList TaskList { get; set; }
        public CredentialsSet Credentials { get; set; }
        public TimeoutOption Timeout { get; set; }
        public string LastError { get; set; }
        public string CurrentAction { get; set; }
        public DateTime StartTime { get; set; }
        public DateTime EndTime { get; set; }
        /// <summary>
        /// Collects this job's log lines, each prefixed with a timestamp; Log returns the whole
        /// text.
        /// </summary>
        StringBuilder sb = new StringBuilder();
        public string Log
        {
            get { return GetLog(); }
        }
        public ProjectRunner ProjectRunner { get; private set; }

        public Guid UniqueId { get; private set; }

        /// <summary>
        /// Actions whose outcome this job has already settled; Action_ReportProgress ignores their
        /// reports, and UnSubscribeMyActions detaches from them.
        /// </summary>
        List<IActionBase> CompletedActions = new List<IActionBase>();
        

        public ProjectJob(ProjectRunner projectRunner)
        {
            UniqueId = Guid.NewGuid();
            Status = StatusType.Queued;
            this.ProjectRunner = projectRunner;
        }

        /// <summary>
        /// Returns Success only when every action in TaskList ends with Success, so an empty action
        /// list completes at once with Success.
        /// </summary>
        public JobResult ExecuteJob(CancellationToken ct)
        {
            JobResult result = new JobResult();
            
            StartTime = DateTime.Now;

            Status = StatusType.InProgress;

            foreach (OrderedAction oa in TaskList.Actions)
            {
                AddToLog("Beginning action " + oa.Action.Name);
                // Subscribes before Execute starts, so the action's first report is already
                // caught.
                oa.Action.ReportProgress += new EventHandler<ProgressReportEventArgs>(Action_ReportProgress);

                CurrentAction = oa.Action.JobActionText;
                
                // The action runs on its own task so the wait below can be bounded by the timeout
                // and interrupted through ct.
                // An exception from the action (a target that cannot be reached, for one) fails
                // this job only.
                var task = Task<ActionResult>.Factory.StartNew(() =>
                {
                    try { return oa.Action.Execute(Computer, Credentials, this); }
                    catch (Exception ex) { return new ActionResult { Result = ActionStatusType.Failed, Message = ex.Message }; }
                });
                

                try {

                    // The timeout is in milliseconds. -1 waits without limit when the timeout
                    // option is unchecked. An action that runs past it fails this job only. The
                    // action serves every job, so it is stopped only when KillOnTimeout is set.
                    if (!task.Wait(Timeout.IsChecked ? Timeout.Timeout : -1, ct))
                    {
                        if (Timeout.KillOnTimeout)
                            oa.Action.Cancel();
                        task = Task.FromResult(new ActionResult { Result = ActionStatusType.Failed, Message = "Timed out after " + Timeout.Timeout + " ms" });
                    }

                }
                catch (OperationCanceledException)
                {
                    oa.Action.Cancel();
                    AddToLog("Action " + oa.Action.Name + " was Cancelled.");

                    
                    // Cancellation ends the job at once: later actions in the list are never
                    // started, and the runner gets a Cancelled job report.
                    Status = StatusType.Cancelled;
                    LastError = task.Result.Message;
                    result.Message = task.Result.Message;
                    result.Result = JobResult.JobResultType.Cancelled;

                    AddToMyCompleted(oa.Action);

                    this.ProjectRunner.ReportProgress(new ProgressReport() { ReportType = ProgressReport.ProgressReportType.JobValue, Job = this, Message = "Job Cancelled", Status = ActionStatusType.Cancelled, Value = "" });
                    UnSubscribeMyActions();
                    EndTime = DateTime.Now;
                    return result;

                }
                


                // Any status other than Success, including the timeout result built above, stops
                // the job here. For example, with three actions where the second fails, the third
                // never runs and LastError holds the second action's message.
                if (task.Result.Result != ActionStatusType.Success)
                {
                    AddToLog("Action " + oa.Action.Name + " " + task.Result.Result.ToString() + ": " + task.Result.Message);

                    Status = StatusType.Failed;
                    LastError = task.Result.Message;
                    result.Message = task.Result.Message;
                    result.Result = JobResult.JobResultType.Fail;

                    AddToMyCompleted(oa.Action);

                    this.ProjectRunner.ReportProgress(new ProgressReport() { ReportType = ProgressReport.ProgressReportType.JobValue, Job = this, Message = "Job Failed: " + oa.Action.Name, Status = ActionStatusType.Failed, Value = "" });
                    UnSubscribeMyActions();
                    EndTime = DateTime.Now;
                    return result;
                    

                }

                // On success the handler is detached right away; the failure and cancel paths
                // detach instead through UnSubscribeMyActions.
                oa.Action.ReportProgress -= new EventHandler<ProgressReportEventArgs>(Action_ReportProgress);
                AddToMyCompleted(oa.Action);

                this.ProjectRunner.ReportProgress(new ProgressReport() { ReportType = ProgressReport.ProgressReportType.JobValue, Job = this, Message = "Job Completed Action: " + oa.Action.Name, Status = ActionStatusType.Success, Value = "" });

                AddToLog("Ending action " + oa.Action.Name + " with result " + task.Result.Result.ToString());

            }
            

            // Reached only after every action succeeded, so LastError is cleared to an empty
            // string.
            Status = StatusType.Complete;

            

            this.ProjectRunner.ReportProgress(new ProgressReport() { ReportType = ProgressReport.ProgressReportType.JobValue, Job = this, Message = "Job Completed", Status = ActionStatusType.Success, Value = "" });
            LastError = "";
            result.Message = "Job Completed Successfully.";
            result.Result = JobResult.JobResultType.Success;
            EndTime = DateTime.Now;
            UnSubscribeMyActions();
            return result;

        }

        /// <summary>
        /// Keeps each action instance once, even if it is passed in again.
        /// </summary>
        private void AddToMyCompleted(IActionBase action)
        {
            if (!CompletedActions.Contains(action))
                CompletedActions.Add(action);
        }

        /// <summary>
        /// Removing a newly built handler works because delegates compare equal when they wrap the
        /// same method on the same target, here this job.
        /// </summary>
        private void UnSubscribeMyActions()
        {
            foreach (IActionBase action in CompletedActions)
                action.ReportProgress -= new EventHandler<ProgressReportEventArgs>(Action_ReportProgress);
        }

        /// <summary>
        /// One action can report for several jobs, so reports naming another job are dropped.
        /// Reports from an action this job has already settled are dropped as well, which keeps
        /// late messages out of this job's log and status.
        /// </summary>
        private void Action_ReportProgress(object sender, ProgressReportEventArgs e)
        {

            if(e.ProgressReport.Job != this)
                return;

            if (CompletedActions.Contains<object>(sender))
                return;

            AddToLog(e.ProgressReport.Action.Name + " reports: " + e.ProgressReport.Message + ", value1: " + e.ProgressReport.Value.ToString() + ", value2: " + e.ProgressReport.Value2); 
 

            e.ProgressReport.Job = this;

            this.ActionStatus = e.ProgressReport.JobActionProgress;

            // Apart from Job, the report goes on as the action sent it, so the runner sees the
            // action's own message, status and values.
            this.ProjectRunner.ReportProgress(e.ProgressReport);
        }

        /// <summary>
        /// Writes the message to the shared log in Common.Instance and adds a copy stamped with
        /// local time to this job's own log.
        /// </summary>
        private void AddToLog(string message)
        {
            Common.Instance.AddToLog(message);
            sb.AppendLine(DateTime.Now.ToString() + ": " + message);
        }

        private string GetLog()
        {

            return sb.ToString();
        }

    }

    /// <summary>
    /// Outcome of ExecuteJob, which sets Success, Fail or Cancelled together with a message.
    /// </summary>
    [Serializable]
    public class JobResult
    {
        public enum JobResultType
        {
            Success,
            Fail,
            Cancelled,
            Offline
        }
        public string Message { get; set; }
        public JobResultType Result { get; set; }

        public JobResult()
        {
        }
    }
}
