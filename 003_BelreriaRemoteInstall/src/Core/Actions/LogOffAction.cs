/*
 * Runs a log-off on a remote computer as one job action. It passes a shutdown flag to the
 * inherited PerformShutdown and turns the return code into an ActionResult. Execute reports
 * progress before the request and again after it, so listeners see InProgress followed by Success
 * or Failed. The Cancel, Pause and Resume overrides only defer to ShutdownBase.
 */
using System;
using System.Xml.Serialization;

namespace Belreria.RemoteInstall.Core.Actions
{
	/// <summary>
	/// Force picks ShutdownFlagType.ForcedLogOff for PerformShutdown, otherwise LogOff.
	/// </summary>
	[Serializable()]
	public class LogOffAction : ShutdownBase
	{
		public override string Name
		{
			get { return "Log Off"; }
		}

		public override string Description
		{
			get { return "Logs the current user off."; }
		}

		public override ActionType TypeOfAction
		{
			get { return ActionType.LogOff; }
		}

		public override string JobActionText
		{
			get { return "Logging off"; }
		}

		public Boolean Force { get; set; }

		/// <summary>
		/// Nothing here catches exceptions, so anything PerformShutdown throws reaches the caller
		/// with no Failed report or result.
		/// </summary>
		public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
		{
			ActionResult result = new ActionResult();

			// This report is sent before the request so a listener sees the action start. Value
			// stays 0 in every report because no percentage is tracked.
			this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
			{
				Job = job,
				Action = this,
				Message = "Sending Log Off Request",
				ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
				Status = ActionStatusType.InProgress,
				Value = 0,
				JobActionProgress = "..."
			}));

			ShutdownBase.ShutdownResult shutdownResult = this.PerformShutdown(this.Force ? ShutdownFlagType.ForcedLogOff : ShutdownFlagType.LogOff, computer, credentials);

			// Only a return code of exactly 0 counts as success. Any other code, such as 1, takes
			// the Failed branch, and both branches copy shutdownResult.Message into the result.
			if (shutdownResult.ReturnCode == 0)
			{
				this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
				{
					Job = job,
					Action = this,
					Message = shutdownResult.Message,
					ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
					Status = ActionStatusType.Success,
					Value = 0,
					JobActionProgress = "Success"
				}));
				result.Message = shutdownResult.Message;
				result.Result = ActionStatusType.Success;
			}
			else
			{
				this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
				{
					Job = job,
					Action = this,
					Message = shutdownResult.Message,
					ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
					Status = ActionStatusType.Failed,
					Value = 0,
					JobActionProgress = "Failed"
				}));
				result.Message = shutdownResult.Message;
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

		public override string ToString()
		{
			return this.Name;
		}
	}
}
