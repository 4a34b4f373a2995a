/*
 * Turns off a remote computer as one step in a job's action list. Execute sends a single request
 * through PerformShutdown, picking the forced or normal flag from Force. It reports progress
 * before and after that request and maps the request's return code onto the action result. Cancel,
 * Pause and Resume pass straight to the base class.
 */
using System;

namespace Belreria.RemoteInstall.Core.Actions
{
    [Serializable]
    public class ShutdownAction : ShutdownBase
    {
        public override string Name
        {
            get { return "Shut Down"; }
        }

        public override string Description
        {
            get { return "Shuts Down the computer."; }
        }

        public override ActionType TypeOfAction
        {
            get { return ActionType.ShutDown; }
        }

        public override string JobActionText
        {
            get
            {
                return "Shutting down";
            }
        }

        /// <summary>
        /// When true, the request uses ForcedShutdown rather than ShutDown.
        /// </summary>
        public bool Force { get; set; }

        /// <summary>
        /// Two reports go out through OnReportProgress: an in-progress one with value 0 before the
        /// request, then one final report whose Status and JobActionProgress match the returned
        /// result.
        /// </summary>
        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            ActionResult result = new ActionResult();
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport() { Job = job, Action = this, Message = "Sending Shutdown Request", ReportType = ProgressReport.ProgressReportType.ActionValue, Status = ActionStatusType.InProgress, Value = 0, JobActionProgress = "..." }));

            ShutdownResult shutResult = PerformShutdown(Force ? ShutdownFlagType.ForcedShutdown : ShutdownFlagType.ShutDown, computer, credentials);

            // Only a return code of 0 counts as success, and any other code fails the action; in
            // both cases the request's own message becomes the result message.
            if (shutResult.ReturnCode == 0)
            {
                OnReportProgress(new ProgressReportEventArgs(new ProgressReport() { Job = job, Action = this, Message = shutResult.Message, ReportType = ProgressReport.ProgressReportType.ActionValue, Status = ActionStatusType.Success, Value = 0, JobActionProgress = "Success" }));
                result.Message = shutResult.Message;
                result.Result = ActionStatusType.Success;
            }
            else
            {
                OnReportProgress(new ProgressReportEventArgs(new ProgressReport() { Job = job, Action = this, Message = shutResult.Message, ReportType = ProgressReport.ProgressReportType.ActionValue, Status = ActionStatusType.Failed, Value = 0, JobActionProgress = "Failed" }));
                result.Message = shutResult.Message;
                result.Result = ActionStatusType.Failed;
            }

            return result;

        }


        public override void OnReportProgress(ProgressReportEventArgs e)
        {
            base.OnReportProgress(e);
        }

        public override void Cancel()
        {
            base.Cancel();
        }

        public override void Pause()
        {
            base.Pause();
        }

        public override void Resume()
        {
            base.Resume();
        }

        /// <summary>
        /// Returns the display name, so a list of actions shows "Shut Down".
        /// </summary>
        public override string ToString()
        {
            return Name;
        }
    }
}
