/*
 * Turns a Project into one ProjectJob per computer and runs those jobs in parallel, at most
 * AsyncCount at a time. Jobs call back into ReportProgress, which logs to the console, queues the
 * report on the project and raises JobReportedProgress on the job's own thread. Each run reads its
 * token from cts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;
using System.Xml.Serialization;
using Belreria.RemoteInstall.Core.Actions;
using System.Threading.Tasks;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Belreria.RemoteInstall.Core;

namespace Belreria.RemoteInstall.Core
{
	/// <summary>
	/// Executes an assigned project
	/// </summary>
	[Serializable()]
	public class ProjectRunner
	{
		private Project project;

        // Cancellation Tokens
        [NonSerialized()]
        public CancellationTokenSource cts;
        [NonSerialized()]
        public CancellationToken ct;

		[field: NonSerialized()]
		public event EventHandler<ProgressReportEventArgs> JobReportedProgress;

		public List<ProjectJob> Jobs = new List<ProjectJob>();

		public Project Project
		{
			get { return this.project; }
		}

		public ProjectRunner(Project project)
		{
			this.cts = new CancellationTokenSource();

			this.project = project;
			this.CreateJobsFromProject();
		}

		/// <summary>
		/// Index counts up from 0 in project.Computers order and later sets the run order. An empty
		/// Computers list leaves Jobs empty, so RunProject does nothing.
		/// </summary>
		private void CreateJobsFromProject()
		{
			Int32 index = 0;
			foreach (Computer computer in this.project.Computers)
			{
				this.Jobs.Add(new ProjectJob(this)
				{
					Computer = computer,
					TaskList = this.project.Tasks,
					Timeout = this.project.Timeout,
					Credentials = this.project.Credentials,
					Index = index
				});

				index++;
			}
		}

		/// <summary>
		/// Called when the job reports its state for tracking
		/// </summary>
		/// <param name="progressReport"></param>
		public void ReportProgress(ProgressReport progressReport)
		{
            Console.WriteLine(DateTime.Now.ToString() + ": " + progressReport.Message + ", " + progressReport.Value.ToString() + ", " + progressReport.Job.UniqueId.ToString());

			this.project.ProgressReportQueue.Enqueue(progressReport);
			this.OnJobReportedProgress(new ProgressReportEventArgs(progressReport));
		}

		public void OnJobReportedProgress(ProgressReportEventArgs e)
		{
			// Copied to a local so the null check and the call use the same delegate even if a
			// handler unsubscribes concurrently.
			EventHandler<ProgressReportEventArgs> handler = this.JobReportedProgress;
			if (handler != null)
			{
				handler(this, e);
			}
		}

		/// <summary>
		/// Executes the project runner
		/// </summary>
		public void RunProject()
		{
            this.ct = this.cts.Token;
            // This check sits outside the try, so a run started after cancellation throws
            // OperationCanceledException to the caller.
            this.ct.ThrowIfCancellationRequested();

            try
            {
                // AsOrdered keeps results in Index order, and AsyncCount must be at least 1.
                // ToList forces every job to run, and a cancellation mid-run is swallowed below.
                var jobs = this.Jobs.OrderBy(x => x.Index).AsParallel().AsOrdered().WithDegreeOfParallelism(this.project.AsyncCount).WithCancellation(this.ct);
                var results = jobs.Select(job => job.ExecuteJob(this.ct)).ToList();
            }
            catch (OperationCanceledException)
            {

            }
            catch (Exception)
            {
                throw;
            }
        }
    }
}
