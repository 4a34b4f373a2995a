/*
 * Checks whether a computer answers an ICMP echo and returns "Online" or the failure reason as an
 * ActionResult. The constructor sets Timeout to 1000 ms and NumBytesToSend to 32 bytes, and both
 * feed Ping.Send and ToString. Execute sends one echo and emits an ActionInfo report at start, an
 * ActionValue report before sending, then one Success or Failed report. Exceptions from the send
 * become a Failed result instead of being thrown.
 */
using System;
using System.Xml.Serialization;
using System.Net.Sockets;
using System.Net.NetworkInformation;

namespace Belreria.RemoteInstall.Core.Actions
{
	[Serializable()]
	public class PingAction : ActionBase
	{
		public PingAction()
			: base()
		{
			this.Timeout = 1000;
			this.NumBytesToSend = 32;
		}

		public int Timeout { get; set; }

		public int NumBytesToSend { get; set; }

		public override string Name
		{
			get { return "Ping"; }
		}

		public override string Description
		{
			get { return "Pings a computer to determine online status."; }
		}

		public override ActionType TypeOfAction
		{
			get { return ActionType.Ping; }
		}

		public override string JobActionText
		{
			get { return "Pinging"; }
		}

		public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
		{
			this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
			{
				Job = job,
				ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionInfo,
				Action = this,
				Message = "Starting Ping",
				Status = ActionStatusType.InProgress,
				Value = 0,
				Value2 = 0,
				JobActionProgress = "..."
			}));

			ActionResult result = new ActionResult();

			Ping ping = new Ping();
			PingReply reply;

			// The buffer is zero-filled. A size of 0 sends an empty payload, and a negative size
			// throws here, outside the try, so that exception reaches the caller.
			byte[] data = new byte[this.NumBytesToSend];

			if (this.NumBytesToSend != 0)
			{
				data = new byte[this.NumBytesToSend];
			}

			try
			{
				this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
				{
					Job = job,
					ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
					Action = this,
					Message = "Pinging",
					Status = ActionStatusType.InProgress,
					Value = 0,
					Value2 = 0,
					JobActionProgress = "..."
				}));

				// This call blocks until a reply arrives or Timeout milliseconds pass. A null
				// NameOrIP throws on Trim and lands in the general catch below.
				reply = ping.Send(computer.NameOrIP.Trim(), this.Timeout, data);

				if (reply.Status == IPStatus.Success)
				{
					result.Result = ActionStatusType.Success;
					result.Message = "Online";
					this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
					{
						Job = job,
						ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
						Action = this,
						Message = "Ping Complete: Success",
						Status = ActionStatusType.Success,
						Value = 0,
						Value2 = 0,
						JobActionProgress = "Success"
					}));
				}
				else
				{
					result.Result = ActionStatusType.Failed;
					// Any status other than Success, such as a timeout, passes its enum name
					// through Common.SplitWords, and the same text fills JobActionProgress.
					result.Message = Common.SplitWords(reply.Status.ToString());
					this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
					{
						Job = job,
						ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
						Action = this,
						Message = "Ping Complete: " + result.Message,
						Status = ActionStatusType.Failed,
						Value = 0,
						Value2 = 0,
						JobActionProgress = result.Message
					}));
				}
			}
			catch (PingException ex)
			{
				// A PingException shows "Host not Found" as the job progress text, while the
				// result keeps the exception's own message.
				result.Result = ActionStatusType.Failed;
				result.Message = ex.Message;
				this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
				{
					Job = job,
					ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
					Action = this,
					Message = "Ping Complete: " + result.Message,
					Status = ActionStatusType.Failed,
					Value = 0,
					Value2 = 0,
					JobActionProgress = "Host not Found"
				}));
			}
			catch (Exception ex)
			{
				// Any other failure, such as an invalid argument to Send, is reported the same way
				// using its message.
				result.Result = ActionStatusType.Failed;
				result.Message = ex.Message;
				this.OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
				{
					Job = job,
					ReportType = global::Belreria.RemoteInstall.Core.ProgressReport.ProgressReportType.ActionValue,
					Action = this,
					Message = "Ping Complete: " + result.Message,
					Status = ActionStatusType.Failed,
					Value = 0,
					Value2 = 0,
					JobActionProgress = result.Message
				}));
			}

			// Reached on every caught path, so the Ping is released whether the echo succeeded or
			// failed.
			ping.Dispose();
			return result;
		}

		public override void OnReportProgress(ProgressReportEventArgs e)
		{
			base.OnReportProgress(e);	
		}

		/// <summary>
		/// With the defaults this yields "Ping: 1000ms, 32 bytes".
		/// </summary>
		public override string ToString()
		{
			return this.Name + ": " + this.Timeout.ToString() + "ms, " + this.NumBytesToSend + " bytes";
		}
	}
}
