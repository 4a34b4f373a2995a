/*
 * Waits until the target answers a ping or a time limit in minutes passes, then reports success or
 * failure. Execute sends an ICMP echo with a one-second timeout and waits two seconds after each
 * miss or exception. It checks IsTimeUp before each try. Progress goes to subscribers through
 * OnReportProgress at the start, on success and on time-out.
 */
namespace Belreria.RemoteInstall.Core.Actions
{
    using System;
    using System.Linq;
    using System.Net.NetworkInformation;
    using System.Threading;


    [Serializable]
    public class WaitForComputerAction : ActionBase
    {

        /// <summary>
        /// Constructor.
        /// </summary>
        public WaitForComputerAction()
        {
            // New actions wait up to 30 minutes unless this value is changed.
            this.MaximumWaitTime = 30;
        }


        /// <summary>
        /// The maximum wait time in minutes.
        /// </summary>
        public int MaximumWaitTime { get; set; }

        #region Overrides of ActionBase
        /// <summary>
        /// The name of the action.
        /// </summary>
        public override string Name
        {
            get
            {
                return "Wait for Computer";
            }
        }

        /// <summary>
        /// A short description about the action.
        /// </summary>
        public override string Description
        {
            get { return "Waits for a computer to come online for a maximum number of minutes"; }
        }

        /// <summary>
        /// The type of action.
        /// </summary>
        public override ActionType TypeOfAction
        {
            get { return ActionType.WaitForComputer; }
        }

        /// <summary>
        /// A text representation of the action. 
        /// </summary>
        public override string JobActionText
        {
            get { return "Waiting for Computer"; }
        }

        /// <summary>
        /// Executes the action.
        /// </summary>
        /// <param name="computer">The computer to execute the action on.</param>
        /// <param name="credentials">The credentials to use.</param>
        /// <param name="job">The job the action is being call from.</param>
        /// <returns>The result object.</returns>
        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            DateTime startTime = DateTime.Now;
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
            {
                 Job = job,
                 ReportType = ProgressReport.ProgressReportType.ActionInfo,
                 Action = this,
                 Message = "Starting Wait for Computer",
                 Status = ActionStatusType.InProgress,
                 Value = 0,
                 Value2 = 0,
                 JobActionProgress = "..."
            }));
            ActionResult result = new ActionResult();
            Ping ping = new Ping();
            PingReply pingResult;
            // A 32-byte payload of zero bytes is sent with each echo.
            byte[] buffer = new byte[32];
            bool computerOnline = false;
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
             {
                 Job = job,
                 ReportType = ProgressReport.ProgressReportType.ActionValue,
                 Action = this,
                 Message = "Waiting for Computer",
                 Status = ActionStatusType.InProgress,
                 Value = 0,
                 Value2 = 0,
                 JobActionProgress = "..."
             }));
            // The limit is checked only before each try, so the loop can run past it by one ping
            // and one sleep.
            while (!computerOnline && !IsTimeUp(startTime))
            { 
               try
                {
                    // Spaces around the name are removed before sending.
                    pingResult = ping.Send(computer.NameOrIP.Trim(), 1000, buffer);
                    if (pingResult.Status == IPStatus.Success)
                    {
                        computerOnline = true;
                        result.Result = ActionStatusType.Success;
                        result.Message = "Online";
                        OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
                        {
                            Job = job,
                            ReportType = ProgressReport.ProgressReportType.ActionValue,
                            Action = this,
                            Message = "Wait Complete: Success",
                            Status = ActionStatusType.Success,
                            Value = 0,
                            Value2 = 0,
                            JobActionProgress = "Success"
                        })); 
                    }
                    else
                    {
                        Thread.Sleep(2000);
                    }
                }
                catch (Exception exc)
                {
                    // An exception, such as a host name that cannot be resolved, counts as a miss,
                    // and the loop keeps trying.
                    Thread.Sleep(2000);
                }
            }
             // Reaching this point offline means the limit has passed. With MaximumWaitTime at
             // zero or below, IsTimeUp is true at once, no ping is sent and the action fails.
             if (computerOnline == false)
             {
                 result.Result = ActionStatusType.Failed;
                 result.Message = "Wait time Exceeded";
                 OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
                 {
                     Job = job,
                     ReportType = ProgressReport.ProgressReportType.ActionValue,
                     Action = this,
                     Message = "Wait Complete: " + result.Message,
                     Status = ActionStatusType.Failed,
                     Value = 0,
                     Value2 = 0,
                     JobActionProgress = "Wait time Exceeded"
                 }));
             }
            ping.Dispose();
            return result;
        }

        private Boolean IsTimeUp(DateTime starttime)
        {
              // For example, with MaximumWaitTime 30 and a start at 10:00, t is 5 minutes at 10:25
              // and 0 at 10:30, when the wait is over.
              TimeSpan t = starttime.AddMinutes(MaximumWaitTime).Subtract(DateTime.Now);
              return t.TotalMinutes <= 0; // true if t is zero or negative - meaning waittime has passed

        }

        /// <summary>
        /// Called any time progress is reported.
        /// </summary>
        /// <param name="e">The event args.</param>
        public override void OnReportProgress(ProgressReportEventArgs e)
        {
            // Only passes the report on to the base event, so subscribers added through
            // IActionBase receive it.
            base.OnReportProgress(e);

        }

        public override string ToString()
        {
            return Name + ": " + MaximumWaitTime + " minutes";
        }



        #endregion
    }
}
