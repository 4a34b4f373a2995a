using System;
using Belreria.RemoteInstall.Core;
using System.Management;
using System.Threading;

namespace Belreria.RemoteInstall.Core.Actions
{
    /// <summary>
    /// A job step that blocks its thread for Seconds. It reports progress once at the start and
    /// always returns Success.
    /// </summary>
    [Serializable()]
    public class PauseAction : ActionBase
    {
        public PauseAction()
        {
            // Defaults to a one-minute pause.
            Seconds = 60;
        }

        public int Seconds { get; set; }

        /// <summary>
        /// The general name of the action type.
        /// </summary>
        override public string Name
        {
            get
            {
                return "Pause";
            }
        }

        /// <summary>
        /// A description of the job action
        /// </summary>
        override public string Description
        {
            get
            {
                return "Halts job execution for the specified amount of time.";
            }
        }

        /// <summary>
        /// Unique identifier of the type of action. This may be used later in the 
        /// report to indicate what types of actions were performed and how many
        /// of each type.
        /// </summary>
        public override ActionType TypeOfAction
        {
            get { return ActionType.Pause; }
        }

        public override string JobActionText
        {
            get
            {
                return "Paused";
            }
        }

        /// <summary>
        /// Execute the action
        /// </summary>
        /// <returns>Result object containing return code, stdout, stderror, formatted output for display</returns>
        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            // Report Progress
            OnReportProgress(new ProgressReportEventArgs(
                new ProgressReport()
                {
                    Job = job,
                    ReportType = ProgressReport.ProgressReportType.ActionInfo,
                    Action = this,
                    Message = "Pausing",
                    Status = ActionStatusType.InProgress,
                    Value = 0,
                    Value2 = 0,
                    JobActionProgress = "..."
                }
            ));
            

            ActionResult result = new ActionResult();

            // Blocks the executing thread for the whole pause; 60 gives 60000 ms. A negative
            // product other than -1 throws, and above 2147483 seconds the int product overflows.
            Thread.Sleep(Seconds * 1000);

            result.Result = ActionStatusType.Success;
            result.Message = "Pause Complete";
                return result;
        }

        /// <summary>
        /// Only delegates to the base implementation.
        /// </summary>
        public override void OnReportProgress(ProgressReportEventArgs e)
        {
            base.OnReportProgress(e);
        }

        /// <summary>
        /// Convert the action to a string
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // For example, "Pause: 60 seconds".
            return Name + ": " + Seconds.ToString() + " seconds";
        }
    }
}
