/*
 * Drives the main window step by step from test code. Each test fills the targets, deploy and
 * options steps through the window's own controls and moves on with Next. It then checks the
 * review labels, the project built behind them, the progress grid, and the files left on the
 * target's share. The constructor starts a 30-day trial on a fresh licence file and opens the
 * window; Dispose closes it and deletes what a test left on the target's C$. Clicks that open a
 * dialog are sent with Post instead of Run, and the dialog is then fetched with Dialog so the test
 * can answer it.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Belreria.RemoteInstall;
using Belreria.RemoteInstall.Core;
using Belreria.RemoteInstall.Core.Actions;
using ProductRegistration;
using Xunit;
using static ActiveDirectoryTests.Ui;

namespace RemoteInstallTests
{
    /// <summary>
    /// Deployments through the main window's steps, on the target-computer stand-ins (the target
    /// localhost is /localhost, its C: /localhost/C$).
    /// </summary>
    public class MainWindowTests : IDisposable
    {
        /// <summary>
        /// Per-test name: M plus the first 8 hex digits of a new GUID. Files that different tests
        /// put on the share cannot collide, and Dispose can delete exactly these.
        /// </summary>
        private readonly string dir = "M" + Guid.NewGuid().ToString("N").Substring(0, 8);
        private readonly frmMain main;

        public MainWindowTests()
        {
            // The licence file goes under a new random temp folder, so every test begins with no
            // stored licence; the trial is started before the window is built from this validator.
            Validator validator = new Validator("Tests", 42017, "Tests", LicenseStorageType.PerMachine,
                Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "42017.hash"));
            validator.StartTrial(30);
            main = Shown(() => new frmMain(validator));
        }

        public void Dispose()
        {
            Run(() => main.Close());
            // Clears the per-test folder from the target's C$ when one exists.
            if (Directory.Exists("/localhost/C$/" + dir))
                Directory.Delete("/localhost/C$/" + dir, true);
            // File.Delete does nothing for a missing file, so tests that wrote no script output
            // still pass through here.
            File.Delete("/localhost/C$/temp/" + dir + ".sh.out");
        }

        /// <summary>
        /// Looks up a member of the main window by its name through Field, e.g.
        /// My&lt;Button&gt;("btnNext").
        /// </summary>
        private T My<T>(string name)
        {
            return Field<T>(main, name);
        }

        private string Step
        {
            // The selected tab page's name tells which step the wizard is on, such as tpTargets,
            // tpDeploy, tpOptions, tpReview, tpCountdown or tpProgress.
            get { return Get(() => My<TabControl>("tcSteps").SelectedTab.Name); }
        }

        private void Next()
        {
            Run(() => My<Button>("btnNext").PerformClick());
        }

        private void Targets(params string[] computers)
        {
            // Replaces the whole target list, then presses Next so the targets step's own checks
            // still run.
            Run(() => My<CommonUtils.ucTargetSystems>("ucTargetSystems1").Computers = computers.ToList());
            Next();
        }

        /// <summary>
        /// Adds an action of that kind to the task list, through its editor when it has one.
        /// </summary>
        private void AddAction(string name, Action<frmEditor> edit = null)
        {
            // Task list mode is chosen first; Single throws if no listed action kind, or more than
            // one, has that display name.
            Run(() =>
            {
                My<RadioButton>("radTaskList").Checked = true;
                ComboBox kinds = My<ComboBox>("cboActionType");
                kinds.SelectedItem = kinds.Items.Cast<IActionBase>().Single(a => a.Name == name);
            });
            // Without an editor the click adds the action directly, with no dialog to answer.
            if (edit == null)
            {
                Run(() => My<Button>("btnAddAction").PerformClick());
                return;
            }
            // With an editor the click opens frmEditor and cannot return until the editor is
            // closed, so it is posted and the test then waits for the dialog.
            Post(() => My<Button>("btnAddAction").PerformClick());
            frmEditor editor = Dialog<frmEditor>();
            // The edits and Save run on the editor's thread through Invoke, because WinForms
            // controls must be touched from the thread that created them.
            editor.Invoke(new Action(() =>
            {
                edit(editor);
                Field<Button>(editor, "btnSave").PerformClick();
            }));
            // The list may fill after the click returns, so the test polls until an OrderedAction
            // of that name appears.
            WaitFor(() => My<ListBox>("lstTasks").Items.Cast<OrderedAction>().Any(o => o.Action.Name == name));
        }

        private static void Pause(frmEditor editor)
        {
            // A one-second pause keeps the runs of the pausing tests short.
            Field<NumericUpDown>(editor, "txtPause").Value = 1;
        }

        private void StartAndWait()
        {
            // The wizard must be on the review step, where Next starts the deployment; the run
            // counts as over once the overall label begins with Finished.
            Assert.Equal("tpReview", Step);
            Next();
            WaitFor(() => My<Label>("lblOverall").Text.StartsWith("Finished"));
        }

        private InProgressGridViewModel[] Rows
        {
            // Reads the grid's bound row objects afresh on each call, so a WaitFor on Rows sees
            // status changes as they happen.
            get { return Get(() => My<DataGridView>("grdProgress").Rows.Cast<DataGridViewRow>().Select(r => (InProgressGridViewModel)r.DataBoundItem).ToArray()); }
        }

        /// <summary>
        /// Answers Yes to the confirmation that the clicked button asks for.
        /// </summary>
        private static void ClickAndConfirm(Action click, int waitMilliseconds = 0)
        {
            Post(click);
            // The confirmation is recognised by its runtime type name, MessageBoxForm.
            Form message = Dialog<Form>(f => f.GetType().Name == "MessageBoxForm");
            // The optional wait holds the question open, letting a scheduled start time pass
            // before Yes is pressed.
            System.Threading.Thread.Sleep(waitMilliseconds);
            // Ampersands are stripped so a mnemonic label such as &Yes still matches; Single fails
            // if the box has no Yes button or several.
            message.Invoke(new Action(() => message.Controls.OfType<Button>().Single(b => b.Text.Replace("&", "") == "Yes").PerformClick()));
        }

        [Fact]
        public void SingleFileIsCopiedRunAndDeletedOnTheTarget()
        {
            string source = Path.Combine(Path.GetTempPath(), dir);
            Directory.CreateDirectory(source);
            // The script writes its first argument into a file named after its own path plus .out,
            // so the run is checked by reading that file on the share.
            File.WriteAllText(Path.Combine(source, dir + ".sh"), "#!/bin/sh\necho \"$1\" > \"$0.out\"\n");

            // To the default Copy To, c:\temp, the target's C$ share.
            Targets("localhost");
            Run(() =>
            {
                ucSingleFile single = My<ucSingleFile>("ucSingleFile1");
                single.InstallFilePath = Path.Combine(source, dir + ".sh");
                single.CopyFile = true;
                single.Overwrite = true;
                single.DeleteWhenDone = true;
                single.CommandLineArgs = "/quiet";
            });
            // Two presses go from the deploy step through options to review.
            Next();
            Next();
            Assert.Contains("Copy file to c:\\temp, overwrite, and delete", Get(() => Field<Label>(My<ucReviewSingle>("ucReviewSingle1"), "lblCopyOptions").Text));
            StartAndWait();

            // Run from the share's temp folder, the script wrote /quiet into dir.sh.out there, and
            // DeleteWhenDone removed the copied script.
            Assert.Equal("/quiet", File.ReadAllText("/localhost/C$/temp/" + dir + ".sh.out").Trim());
            Assert.False(File.Exists("/localhost/C$/temp/" + dir + ".sh"));
            InProgressGridViewModel row = Rows.Single();
            Assert.Equal("Complete", row.Status);
            Assert.True(row.IsComplete);
            // With its only target complete, the overall bar reads 100.
            Assert.Equal(100, Get(() => My<ProgressBar>("pbOverall").Value));
        }

        [Fact]
        public void InstallerPackageRunsThroughMsiexec()
        {
            Targets("localhost");
            Run(() =>
            {
                ucSingleFile single = My<ucSingleFile>("ucSingleFile1");
                // The package is never opened here; only the command built from its path is
                // checked.
                single.InstallFilePath = @"C:\pkg\app.msi";
                single.CommandLineArgs = "/qn";
            });
            Next();
            Next();
            // An .msi is wrapped as msiexec.exe /i, then the path and the arguments; the same text
            // becomes the project's single Execute Program action.
            Assert.Equal(@"msiexec.exe /i C:\pkg\app.msi /qn", Get(() => Field<Label>(My<ucReviewSingle>("ucReviewSingle1"), "lblInstallCommand").Text));
            Assert.Equal(@"Execute Program: msiexec.exe /i C:\pkg\app.msi /qn", Get(() => My<Project>("project").Tasks.Actions.Single().Action.ToString()));

            // A script named in capitals runs through cscript.
            Run(() => { My<Button>("btnBack").PerformClick(); My<Button>("btnBack").PerformClick(); });
            // After going back twice, only the path changes; the capitalised .VBS still selects
            // cscript, so the extension match ignores case.
            Run(() => My<ucSingleFile>("ucSingleFile1").InstallFilePath = @"C:\pkg\SETUP.VBS");
            Next();
            Next();
            Assert.Equal(@"cscript.exe C:\pkg\SETUP.VBS /qn", Get(() => Field<Label>(My<ucReviewSingle>("ucReviewSingle1"), "lblInstallCommand").Text));
            // Single shows that the new path replaced the project's action rather than adding a
            // second one.
            Assert.Equal(@"Execute Program: cscript.exe C:\pkg\SETUP.VBS /qn", Get(() => My<Project>("project").Tasks.Actions.Single().Action.ToString()));
        }

        [Fact]
        public void TaskListBuiltWithTheEditorRunsInOrder()
        {
            Targets("localhost");
            AddAction("Pause", Pause);
            AddAction("Ping", editor => Field<NumericUpDown>(editor, "txtTimeoutPing").Value = 2000);
            // btnUp moves the newly added Ping above Pause, as the order asserted next shows; Ping
            // keeps its default 32 bytes.
            Run(() => My<Button>("btnUp").PerformClick());
            Assert.Equal(new[] { "Ping: 2000ms, 32 bytes", "Pause: 1 seconds" }, Get(() => My<ListBox>("lstTasks").Items.Cast<object>().Select(o => o.ToString()).ToArray()));
            Next();
            Next();
            StartAndWait();

            Assert.Equal("Complete", Rows.Single().Status);
            string log = Get(() => My<Project>("project").ProjectRunner.Jobs.Single().Log);
            // The job's log shows the run followed the reordered list: Ping began before Pause.
            Assert.True(log.IndexOf("Beginning action Ping") < log.IndexOf("Beginning action Pause"));
        }

        [Fact]
        public void SavedProgramOptionsComeBackInTheEditorsRecentMenu()
        {
            string options = "/quiet /log " + dir;
            // The editor works on the action passed by ref, and Save writes the fields back into
            // that same object.
            IActionBase action = new ExecuteProgramAction();
            frmEditor editor = Shown(() => new frmEditor(ref action));
            Run(() =>
            {
                Field<TextBox>(editor, "txtInstallFile").Text = @"C:\setup.exe";
                Field<TextBox>(editor, "txtCommandLineOptions").Text = options;
                Field<NumericUpDown>(editor, "txtTimeout").Value = 2;
                Field<ComboBox>(editor, "ddTimeoutType").SelectedItem = "Hour(s)";
                Field<Button>(editor, "btnSave").PerformClick();
            });
            Assert.Equal(options, ((ExecuteProgramAction)action).CommandLineArgs);
            // Two hours are stored as 120, so TimeOut holds minutes.
            Assert.Equal(120, ((ExecuteProgramAction)action).TimeOut);
            // Reopening the saved action must show 2 Hour(s) again, not 120 minutes.
            editor = Shown(() => new frmEditor(ref action));
            Assert.Equal("Hour(s)", Get(() => Field<ComboBox>(editor, "ddTimeoutType").SelectedItem));
            Assert.Equal(2, Get(() => Field<NumericUpDown>(editor, "txtTimeout").Value));
            Run(() => editor.Close());

            IActionBase next = new ExecuteProgramAction();
            editor = Shown(() => new frmEditor(ref next));
            Run(() =>
            {
                // A Label has no PerformClick and ToolStrip's item-click raiser is protected, so
                // OnClick and OnItemClicked are invoked by reflection to fire their handlers.
                typeof(Control).GetMethod("OnClick", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(Field<Label>(editor, "lblRecent"), new object[] { EventArgs.Empty });
                ContextMenuStrip recent = Field<ContextMenuStrip>(editor, "menuCommandLineOptions");
                // The recent menu must list the options saved above exactly once.
                ToolStripItem item = recent.Items.Cast<ToolStripItem>().Single(i => i.Text == options);
                typeof(ToolStrip).GetMethod("OnItemClicked", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                    .Invoke(recent, new object[] { new ToolStripItemClickedEventArgs(item) });
                recent.Close();
            });
            Assert.Equal(options, Get(() => Field<TextBox>(editor, "txtCommandLineOptions").Text));
            Run(() => editor.Close());
        }

        [Fact]
        public void ReviewShowsTheOptionsChosen()
        {
            // Two names are given only to be counted on the review step; nothing is run.
            Targets("pc1", "pc2");
            AddAction("Log Off");
            Next();
            Run(() =>
            {
                My<RadioButton>("radCredentials").Checked = true;
                My<TextBox>("txtUserName").Text = "CORP\\admin";
                My<NumericUpDown>("nudAsync").Value = 3;
                My<CheckBox>("chkTimeout").Checked = true;
                My<NumericUpDown>("nudTimeout").Value = 10;
                // Index 2 of the shutdown list is Shut Down, as the review label and the extra
                // action below confirm.
                My<ComboBox>("cboShutdown").SelectedIndex = 2;
            });
            Next();
            ucReviewTaskList review = My<ucReviewTaskList>("ucReviewTaskList1");
            Func<string, string> label = name => Get(() => Field<Label>(review, name).Text);
            Assert.Equal("1 action(s)", label("lblTaskNumber"));
            Assert.Equal("2 computer(s)", label("lblTargetCount"));
            Assert.Equal("User CORP\\admin", label("lblCredentialsOption"));
            Assert.Equal("3 at a time", label("lblAsyncDeployments"));
            Assert.Equal("Start immediately", label("lblScheduleOption"));
            Assert.Equal("10 minute(s) per action", label("lblTimeoutOption"));
            Assert.Equal("Shut Down", label("lblShutdownOption"));
            Project project = Get(() => My<Project>("project"));
            // The 10-minute timeout is kept in milliseconds: 10 × 60 × 1000 = 600000.
            Assert.Equal(600000, project.Timeout.Timeout);
            // The shutdown choice becomes a second action after the task list's Log Off.
            Assert.Equal(new[] { "Log Off", "Shut Down" }, project.Tasks.Actions.Select(a => a.Action.Name).ToArray());
        }

        [Fact]
        public void ScheduledStartBeginsByItselfAndCancelReturnsWithoutRunning()
        {
            Targets("localhost");
            AddAction("Pause", Pause);
            Next();
            // The start time passes while Cancel's question is open: Yes leaves nothing run.
            Run(() => { My<CheckBox>("chkSchedule").Checked = true; My<DateTimePicker>("dtpStart").Value = DateTime.Now.AddSeconds(2); });
            Next();
            Next();
            Assert.Equal("tpCountdown", Step);
            // The start is 2 s away and the question stays open 3 s, so the time passes while the
            // dialog is up; after Yes, the wizard must be back on review with an empty grid.
            ClickAndConfirm(() => Field<Button>(My<ucCountdown>("ucCountdown1"), "btnCancel").PerformClick(), 3000);
            WaitFor(() => My<TabControl>("tcSteps").SelectedTab.Name == "tpReview");
            Assert.Empty(Rows);

            // It passes while Start Now's question is open: Yes starts one run.
            Run(() => My<Button>("btnBack").PerformClick());
            // The schedule box is still checked, so only the time is moved 2 s ahead.
            Run(() => My<DateTimePicker>("dtpStart").Value = DateTime.Now.AddSeconds(2));
            Next();
            Next();
            int runs = 0;
            // Counting ProjectComplete events would catch a second start as well as the one
            // expected; Interlocked is used because the event may arrive on another thread.
            Get(() => My<Project>("project")).ProjectComplete += (s, e) => System.Threading.Interlocked.Increment(ref runs);
            ClickAndConfirm(() => Field<Button>(My<ucCountdown>("ucCountdown1"), "btnStartNow").PerformClick(), 3000);
            WaitFor(() => My<Label>("lblOverall").Text.StartsWith("Finished"));
            // The extra 1.5 s gives a late second run time to finish and be counted before the
            // check for exactly one.
            System.Threading.Thread.Sleep(1500);
            Assert.Equal(1, runs);
            Assert.Equal(100, Get(() => My<ProgressBar>("pbOverall").Value));

            // Left alone, it starts by itself.
            Run(() => { My<Button>("btnBack").PerformClick(); My<Button>("btnBack").PerformClick(); });
            // The start is 3 s ahead and nothing is clicked: the countdown must switch to the
            // progress step by itself.
            Run(() => My<DateTimePicker>("dtpStart").Value = DateTime.Now.AddSeconds(3));
            Next();
            Next();
            Assert.Equal("tpCountdown", Step);
            WaitFor(() => My<TabControl>("tcSteps").SelectedTab.Name == "tpProgress");
            WaitFor(() => My<Label>("lblOverall").Text.StartsWith("Finished"));
            Assert.Equal("Complete", Rows.Single().Status);
        }

        [Fact]
        public void CancelDuringARunStopsTheQueuedTargets()
        {
            // Three targets, one deployment at a time and a 3 s pause, so two are still queued
            // when Cancel is pressed.
            Targets("localhost", "127.0.0.1", "localhost");
            AddAction("Pause", editor => Field<NumericUpDown>(editor, "txtPause").Value = 3);
            Next();
            Run(() => My<NumericUpDown>("nudAsync").Value = 1);
            Next();
            Next();
            WaitFor(() => Rows[0].Status == "InProgress");
            Run(() => My<Button>("btnCancelRun").PerformClick());
            WaitFor(() => My<Label>("lblOverall").Text.StartsWith("Finished"));
            // The running target ends Cancelled, the other two stay Queued, and the overall label
            // counts all three as not run.
            Assert.Equal(new[] { "Cancelled", "Queued", "Queued" }, Rows.Select(r => r.Status).ToArray());
            Assert.EndsWith("3 not run", Get(() => My<Label>("lblOverall").Text));
        }

        [Fact]
        public void UnknownTargetEndsWithItsErrorWhileAnotherCompletes()
        {
            // The unresolvable name must fail with its RPC error in the progress text, while
            // localhost still completes in its own row.
            Targets("no-such-computer", "localhost");
            AddAction("Log Off");
            Next();
            Next();
            StartAndWait();
            InProgressGridViewModel[] rows = Rows;
            Assert.Equal("Failed", rows[0].Status);
            Assert.True(rows[0].HasError);
            Assert.Contains("RPC server is unavailable", rows[0].Progress);
            Assert.Equal("Complete", rows[1].Status);
        }

        [Fact]
        public void NextStaysOnAStepWhoseInputIsInvalid()
        {
            // With no targets, Next stays on the first step and shows the target error.
            Next();
            Assert.Equal("tpTargets", Step);
            Assert.StartsWith("At least one", Get(() => My<Label>("lblError").Text));

            Targets("localhost");
            Next();
            Assert.Equal("tpDeploy", Step);
            Assert.Equal("The Installation File Path field must be completed", Get(() => My<Label>("lblError").Text));
            // Task list mode with an empty list also keeps the wizard on the deploy step.
            Run(() => My<RadioButton>("radTaskList").Checked = true);
            Next();
            Assert.Equal("tpDeploy", Step);

            AddAction("Log Off");
            Next();
            // Choosing credentials without entering a user name blocks the options step.
            Run(() => My<RadioButton>("radCredentials").Checked = true);
            Next();
            Assert.Equal("tpOptions", Step);
            Assert.StartsWith("Enter the user name", Get(() => My<Label>("lblError").Text));
        }

        [Fact]
        public void TheTargetListsCapFollowsTheLicence()
        {
            CommonUtils.ucTargetSystems targets = My<CommonUtils.ucTargetSystems>("ucTargetSystems1");
            // The trial window's list reports itself as trial with a MaxCount of 0.
            Assert.True(Get(() => targets.IsTrial));
            Assert.Equal(0, Get(() => targets.MaxCount));

            Validator standard = new Validator("Tests", 42017, "Tests", LicenseStorageType.PerMachine,
                Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "42017.hash"));
            // Setting the licence type directly, with no trial started, gives this window's list a
            // cap of 100.
            standard.LicenseData.TypeOfLicense = LicenseType.Standard;
            frmMain other = Shown(() => new frmMain(standard));
            Assert.Equal(100, Get(() => Field<CommonUtils.ucTargetSystems>(other, "ucTargetSystems1").MaxCount));
            Run(() => other.Close());
        }
    }
}
