/*
 * A wizard form gathers the targets, either one install file or an ordered list of actions, the
 * credentials and the options. It turns them into a Project and runs that project on a background
 * task while a grid tracks each target. ShowStep handles all navigation and also sets the Back and
 * Next buttons, while btnNext_Click checks each step before moving on. The review, countdown and
 * run all read the one Project built when the options step is left. During a run, engine events
 * and a UI timer update rows in progressRows through BeginInvoke, and RunEnded closes out only the
 * run that is still current.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Belreria.RemoteInstall.Core;
using Belreria.RemoteInstall.Core.Actions;
using ProductRegistration;
using RegistrationLicensing;

namespace Belreria.RemoteInstall
{
    /// <summary>
    /// The deployment's steps, one page each, with Back and Next: the targets, what to deploy (a
    /// single file or a task list), the options, the review, the countdown to a scheduled start
    /// and the progress of the run.
    /// </summary>
    public partial class frmMain : Form
    {
        /// <summary>
        /// Licence state, read here for the target caps and checked again after the registration
        /// dialog closes.
        /// </summary>
        private Validator validator;
        /// <summary>
        /// The user's task list in run order; its indexes match lstTasks because RefreshTaskList
        /// rebuilds the list box from it after every change.
        /// </summary>
        private readonly List<IActionBase> taskActions = new List<IActionBase>();
        /// <summary>
        /// Bound to the progress grid, with one row per target computer, refilled by StartRun.
        /// </summary>
        private readonly BindingList<InProgressGridViewModel> progressRows = new BindingList<InProgressGridViewModel>();
        /// <summary>
        /// Maps each engine job to its grid row; it stays empty until the first timer tick after
        /// the runner exists, so emptiness means "not joined yet".
        /// </summary>
        private readonly Dictionary<ProjectJob, InProgressGridViewModel> rowOfJob = new Dictionary<ProjectJob, InProgressGridViewModel>();
        /// <summary>
        /// The latest project built; RunEnded compares its run against this to ignore a run that
        /// has been replaced.
        /// </summary>
        private Project project;
        /// <summary>
        /// True from StartRun until RunEnded, and ShowStep keeps Back disabled while it is set.
        /// </summary>
        private bool running;

        public frmMain(Validator validator)
        {
            InitializeComponent();
            this.validator = validator;
            this.Text = Program.AppName;
            // A trial licence caps the target list at 50.
            ucTargetSystems1.IsTrial = validator.IsTrial;
            // A Standard licence caps it at 100; any other has no cap of its own.
            ucTargetSystems1.MaxCount = validator.LicenseData.TypeOfLicense == LicenseType.Standard ? 100 : 0;
            // These objects only name the kinds; btnAddAction_Click creates a fresh instance of
            // the selected item's type, so none of them enters the task list.
            cboActionType.Items.AddRange(new object[] { new ExecuteProgramAction(), new CopyFilesAction(), new DeleteFilesAction(), new PingAction(),
                new PauseAction(), new WaitForComputerAction(), new LogOffAction(), new ShutdownAction() });
            cboActionType.SelectedIndex = 0;
            cboShutdown.SelectedIndex = 0;
            // A start time that has already passed when Start is pressed runs at once rather than
            // counting down.
            dtpStart.Value = DateTime.Now.AddMinutes(5);
            // Columns come from the designer; without this the binding would add a column for
            // every view-model property.
            grdProgress.AutoGenerateColumns = false;
            grdProgress.DataSource = progressRows;
            ShowStep(tpTargets);
        }

        /// <summary>
        /// A registered licence opens on the de-activation panel. A de-activation deletes the
        /// licence file, and the program then closes, as the dialog says.
        /// </summary>
        private void registrationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using (frmRegistration frm = new frmRegistration(validator, Program.PurchaseURL, true))
            {
                frm.ShowDialog(this);
            }
            // A missing licence hash file after the dialog means the licence was de-activated, so
            // the main form closes.
            if (!validator.HashFileExist())
            {
                this.Close();
            }
        }

        #region Steps

        private void ShowStep(TabPage step)
        {
            tcSteps.SelectedTab = step;
            lblError.Text = "";
            // Back is off on the first step, on the countdown (whose cancel returns to review) and
            // while a run is going.
            btnBack.Enabled = step != tpTargets && step != tpCountdown && !running;
            btnNext.Visible = step != tpCountdown && step != tpProgress;
            // On the review step this button starts the deployment.
            btnNext.Text = step == tpReview ? "Start" : "Next >";
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            // Progress goes back to review, not to the tab before it.
            if (tcSteps.SelectedTab == tpProgress)
                ShowStep(tpReview);
            else if (tcSteps.SelectedIndex > 0)
                ShowStep(tcSteps.TabPages[tcSteps.SelectedIndex - 1]);
        }

        /// <summary>
        /// Goes on only when the step's input is valid; otherwise says why and stays.
        /// </summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            // The string "true" means valid; any other string is the message to show, the same
            // convention the controls' IsValid methods return.
            string valid = "true";
            TabPage step = tcSteps.SelectedTab;
            if (step == tpTargets)
                valid = ucTargetSystems1.IsValid();
            else if (step == tpDeploy)
                valid = radSingleFile.Checked ? ucSingleFile1.IsValid() : (taskActions.Count > 0 ? "true" : "Add at least one action to the task list.");
            else if (step == tpOptions && radCredentials.Checked && txtUserName.Text.Trim().Length == 0)
                valid = "Enter the user name to deploy with, or use the logged-on account.";

            if (valid != "true")
            {
                lblError.Text = valid;
                return;
            }

            // The project is rebuilt each time the options step is left, so changes made after
            // going Back replace it.
            if (step == tpOptions)
            {
                project = CreateProject();
                FillReview();
                ShowStep(tpReview);
            }
            else if (step == tpReview)
            {
                // Only a ticked schedule with a future time waits; a past time starts immediately.
                if (project.Schedule.IsChecked && project.Schedule.StartTime > DateTime.Now)
                {
                    ucCountdown1.SetCountdown(project.Schedule.StartTime);
                    ShowStep(tpCountdown);
                }
                else
                {
                    StartRun();
                }
            }
            else
            {
                // Other steps move to the next tab by index, so the tab order in tcSteps is the
                // step order.
                ShowStep(tcSteps.TabPages[tcSteps.SelectedIndex + 1]);
            }
        }

        private void radSingleFile_CheckedChanged(object sender, EventArgs e)
        {
            ucSingleFile1.Visible = radSingleFile.Checked;
            pnlTaskList.Visible = !radSingleFile.Checked;
        }

        private void radCredentials_CheckedChanged(object sender, EventArgs e)
        {
            txtUserName.Enabled = txtPassword.Enabled = radCredentials.Checked;
        }

        private void ucCountdown1_CountdownComplete(object sender, EventArgs e)
        {
            StartRun();
        }

        private void ucCountdown1_CountdownCancelled(object sender, EventArgs e)
        {
            ShowStep(tpReview);
        }

        #endregion

        #region Task list

        /// <summary>
        /// A new action of the chosen kind; one with an editor is added when its editor is saved.
        /// </summary>
        private void btnAddAction_Click(object sender, EventArgs e)
        {
            // Needs the selected type to have a public parameterless constructor.
            IActionBase action = (IActionBase)Activator.CreateInstance(cboActionType.SelectedItem.GetType());
            // Cancelling the editor drops the new action; kinds without an editor are added
            // unchanged.
            if (action.HasEditor && !Edit(ref action))
                return;
            taskActions.Add(action);
            RefreshTaskList(taskActions.Count - 1);
        }

        private void btnEditAction_Click(object sender, EventArgs e)
        {
            int index = lstTasks.SelectedIndex;
            if (index < 0 || !taskActions[index].HasEditor)
                return;
            IActionBase action = taskActions[index];
            // The dialog result is not used; the list is redrawn with the same index selected.
            Edit(ref action);
            RefreshTaskList(index);
        }

        /// <summary>
        /// True only when the editor closes with OK.
        /// </summary>
        private bool Edit(ref IActionBase action)
        {
            using (frmEditor editor = new frmEditor(ref action))
            {
                return editor.ShowDialog(this) == DialogResult.OK;
            }
        }

        private void btnRemoveAction_Click(object sender, EventArgs e)
        {
            int index = lstTasks.SelectedIndex;
            if (index < 0)
                return;
            taskActions.RemoveAt(index);
            // Keeps the selection at the same position, or on the new last item; for example
            // removing index 2 of 3 selects 1, and an emptied list gets -1, which clears the
            // selection.
            RefreshTaskList(Math.Min(index, taskActions.Count - 1));
        }

        private void btnUp_Click(object sender, EventArgs e)
        {
            MoveAction(-1);
        }

        private void btnDown_Click(object sender, EventArgs e)
        {
            MoveAction(1);
        }

        private void MoveAction(int by)
        {
            int index = lstTasks.SelectedIndex;
            // Up on the first item or Down on the last does nothing.
            if (index < 0 || index + by < 0 || index + by >= taskActions.Count)
                return;
            IActionBase action = taskActions[index];
            taskActions.RemoveAt(index);
            taskActions.Insert(index + by, action);
            RefreshTaskList(index + by);
        }

        private void RefreshTaskList(int selected)
        {
            lstTasks.Items.Clear();
            // Order is the position, so items are renumbered after every add, remove or move.
            lstTasks.Items.AddRange(taskActions.Select((a, i) => (object)new OrderedAction { Action = a, Order = i }).ToArray());
            lstTasks.SelectedIndex = selected;
        }

        #endregion

        #region Project

        /// <summary>
        /// The project the options describe. A single file becomes a task list: copy it to the
        /// target when asked, run it, delete it when asked; the shutdown option comes last.
        /// </summary>
        private Project CreateProject()
        {
            List<IActionBase> actions = new List<IActionBase>();
            if (radSingleFile.Checked)
            {
                // Copies by file name from the install file's folder to the chosen destination.
                if (ucSingleFile1.CopyFile)
                {
                    actions.Add(new CopyFilesAction
                    {
                        CopyFrom = Path.GetDirectoryName(ucSingleFile1.InstallFilePath),
                        CopyTo = ucSingleFile1.CopyDestination,
                        FileName = Path.GetFileName(ucSingleFile1.InstallFilePath),
                        Overwrite = ucSingleFile1.Overwrite
                    });
                }
                actions.Add(new ExecuteProgramAction { FileToExecutePath = ucSingleFile1.InstallFilePathAfterCopy, CommandLineArgs = ucSingleFile1.CommandLineArgs, TimeOut = 0 });
                // Deleting only applies when the file was copied first.
                if (ucSingleFile1.CopyFile && ucSingleFile1.DeleteWhenDone)
                {
                    actions.Add(new DeleteFilesAction { FileName = ucSingleFile1.InstallFilePathAfterCopy });
                }
            }
            else
            {
                actions.AddRange(taskActions);
            }
            // Index 1 adds a log-off, 2 a shutdown and any other adds nothing; either goes after
            // every other action, task list included.
            if (cboShutdown.SelectedIndex == 1)
                actions.Add(new LogOffAction());
            if (cboShutdown.SelectedIndex == 2)
                actions.Add(new ShutdownAction());

            // Without the credentials option a default CredentialsSet is used. For example, a
            // timeout of 5 minutes becomes 300000 milliseconds. Task orders run 0..n-1 in list
            // order.
            return new Project
            {
                Computers = ucTargetSystems1.Computers.Select(c => new Computer { NameOrIP = c }).ToList(),
                Credentials = radCredentials.Checked
                    ? new CredentialsSet { UseLoggedOn = false, UserName = txtUserName.Text.Trim(), Password = txtPassword.Text }
                    : new CredentialsSet(),
                AsyncCount = (int)nudAsync.Value,
                Schedule = new ScheduleOption { IsChecked = chkSchedule.Checked, StartTime = dtpStart.Value },
                // The engine's timeout is in milliseconds; the option is in minutes.
                Timeout = new TimeoutOption { IsChecked = chkTimeout.Checked, Timeout = (int)nudTimeout.Value * 60000 },
                Tasks = new TaskList { Name = "Deployment", Actions = actions.Select((a, i) => new OrderedAction { Action = a, Order = i }).ToList() }
            };
        }

        private void FillReview()
        {
            string targets = project.Computers.Count + " computer(s)";
            string credentials = project.Credentials.UseLoggedOn ? "Logged-on account" : "User " + project.Credentials.UserName;
            string async = project.AsyncCount + " at a time";
            string schedule = project.Schedule.IsChecked ? "Start at " + project.Schedule.StartTime : "Start immediately";
            // Shows the minutes from the control, not the converted value in the project.
            string timeout = project.Timeout.IsChecked ? nudTimeout.Value + " minute(s) per action" : "No timeout";
            string shutdown = cboShutdown.Text;
            ucReviewSingle1.Visible = radSingleFile.Checked;
            ucReviewTaskList1.Visible = !radSingleFile.Checked;
            if (radSingleFile.Checked)
                ucReviewSingle1.SetOptions(ucSingleFile1.InstallFilePath, ucSingleFile1.InstallCommand, ucSingleFile1.CopyOptionText, targets, credentials, async, schedule, timeout, shutdown);
            else
                ucReviewTaskList1.SetOptions(taskActions.Count + " action(s)", targets, credentials, async, schedule, timeout, shutdown);
        }

        #endregion

        #region Run

        /// <summary>
        /// One row a target; StartProject blocks, so it runs off this thread, and its events come
        /// back through BeginInvoke.
        /// </summary>
        private void StartRun()
        {
            // Clearing rowOfJob also makes the timer join the new runner's jobs afresh.
            progressRows.Clear();
            rowOfJob.Clear();
            foreach (Computer computer in project.Computers)
                progressRows.Add(new InProgressGridViewModel { Id = computer.Id, Target = computer.NameOrIP, Status = "Queued", Action = "", Progress = "" });
            pbOverall.Value = 0;
            lblOverall.Text = "Starting...";
            running = true;
            btnCancelRun.Enabled = true;
            ShowStep(tpProgress);

            // The local keeps the handlers and RunEnded tied to this run even if project is later
            // replaced.
            Project run = project;
            run.ProjectProgressChanged += (s, e) => BeginInvoke(new Action(() =>
            {
                // Progress is capped at 100 before it is set on the bar.
                pbOverall.Value = Math.Min(100, e.OverallProgress);
                lblOverall.Text = e.OverallProgress + "% done: " + e.Successes + " succeeded, " + e.Failures + " failed";
            }));
            run.ProjectComplete += (s, e) => BeginInvoke(new Action(() => RunEnded(run)));
            // The timer polls because the engine creates the runner only after StartProject
            // begins.
            tmrProgress.Start();
            Task.Factory.StartNew(() =>
            {
                try
                {
                    run.StartProject();
                }
                catch (Exception ex)
                {
                    // RunEnded keeps this message because it starts with "The run failed".
                    BeginInvoke(new Action(() => { lblOverall.Text = "The run failed: " + ex.Message; RunEnded(run); }));
                }
            });
        }

        /// <summary>
        /// Joins the runner's reports once the engine has made it, and brings every row up to its
        /// job's state.
        /// </summary>
        private void tmrProgress_Tick(object sender, EventArgs e)
        {
            ProjectRunner runner = project.ProjectRunner;
            // Until the engine has made the runner, ticks do nothing.
            if (runner == null)
                return;
            if (rowOfJob.Count == 0)
            {
                foreach (ProjectJob job in runner.Jobs)
                    rowOfJob[job] = progressRows.First(r => r.Id == job.Computer.Id);
                // Subscribed once, since this block runs only while rowOfJob is empty.
                runner.JobReportedProgress += Runner_JobReportedProgress;
            }
            foreach (KeyValuePair<ProjectJob, InProgressGridViewModel> pair in rowOfJob)
                UpdateRow(pair.Key, pair.Value);
        }

        private void Runner_JobReportedProgress(object sender, ProgressReportEventArgs e)
        {
            ProgressReport report = e.ProgressReport;
            BeginInvoke(new Action(() =>
            {
                InProgressGridViewModel row;
                // Reports with no job, or for a job not yet joined, are ignored.
                if (report.Job != null && rowOfJob.TryGetValue(report.Job, out row))
                {
                    // Per-action progress is preferred, with the message as the fallback.
                    row.Progress = report.JobActionProgress ?? report.Message;
                    UpdateRow(report.Job, row);
                }
            }));
        }

        private static void UpdateRow(ProjectJob job, InProgressGridViewModel row)
        {
            row.Status = job.Status.ToString();
            row.Action = job.CurrentAction;
            // Any status other than Queued or InProgress counts as complete, Failed and Cancelled
            // included.
            row.IsComplete = job.Status != ProjectJob.StatusType.Queued && job.Status != ProjectJob.StatusType.InProgress;
            row.HasError = job.Status == ProjectJob.StatusType.Failed;
            // Failed shows the last error and Complete shows "Complete"; other statuses keep the
            // previous progress text.
            if (row.HasError)
                row.Progress = job.LastError;
            else if (job.Status == ProjectJob.StatusType.Complete)
                row.Progress = "Complete";
        }

        private void RunEnded(Project run)
        {
            // Ignores the end of a run whose project has since been replaced.
            if (run != project)
                return;
            // One last tick brings the rows up to their final state before the timer stops.
            tmrProgress_Tick(this, EventArgs.Empty);
            tmrProgress.Stop();
            running = false;
            btnCancelRun.Enabled = false;
            btnBack.Enabled = true;
            // A failure message set by StartRun is kept instead of the totals.
            if (!lblOverall.Text.StartsWith("The run failed"))
                lblOverall.Text = "Finished: " + run.ProjectRunner.Jobs.Count(j => j.Status == ProjectJob.StatusType.Complete) + " complete, "
                    + run.ProjectRunner.Jobs.Count(j => j.Status == ProjectJob.StatusType.Failed) + " failed, "
                    + run.ProjectRunner.Jobs.Count(j => j.Status == ProjectJob.StatusType.Queued || j.Status == ProjectJob.StatusType.Cancelled) + " not run";
        }

        private void btnCancelRun_Click(object sender, EventArgs e)
        {
            // Nothing can be cancelled before the engine has created its runner.
            if (project.ProjectRunner == null)
                return;
            // Disabled so the cancel is sent only once.
            btnCancelRun.Enabled = false;
            lblOverall.Text = "Cancelling...";
            project.CancelProject();
        }

        #endregion
    }
}
