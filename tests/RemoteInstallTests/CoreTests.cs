/*
 * Runs task lists through Project.StartProject against local folders that play target computers,
 * and checks job status, logs, progress reports and the files each action leaves. Each test
 * instance gets a random folder name dir; Target maps the Windows path C:\<dir>\… on the host
 * localhost to a path under /localhost/C$, and Dispose removes that folder and /<dir> after the
 * test. NewProject builds a project with default credential, schedule and timeout options, two
 * jobs at once and the actions ordered as given; Run also starts it. The assertions read results
 * straight after StartProject, which in these tests returns once all jobs have ended, and Job
 * picks out the job of one computer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Belreria.RemoteInstall.Core;
using Belreria.RemoteInstall.Core.Actions;
using Xunit;

namespace RemoteInstallTests
{
    /// <summary>
    /// Runs task lists through Project.StartProject on the target-computer stand-ins: the target
    /// localhost is the folder /localhost, its drive C: /localhost/C$ (stubs/with-stubs).
    /// </summary>
    public class CoreTests : IDisposable
    {
        /// <summary>
        /// No folder exists for this name, so every job against it fails.
        /// </summary>
        private const string Unknown = "no-such-computer";
        /// <summary>
        /// "T" followed by eight hex digits of a new Guid; used as a folder on localhost's C: and,
        /// in the timeout test, as the name of a second host.
        /// </summary>
        private readonly string dir = "T" + Guid.NewGuid().ToString("N").Substring(0, 8);

        /// <summary>
        /// With the default empty path, Path.Combine returns the test's folder itself;
        /// Target("a.txt") is where an action writing C:\&lt;dir&gt;\a.txt on localhost puts it.
        /// </summary>
        private string Target(string path = "")
        {
            return Path.Combine("/localhost/C$", dir, path);
        }

        /// <summary>
        /// Each folder is checked first, as not every test creates both.
        /// </summary>
        public void Dispose()
        {
            if (Directory.Exists(Target()))
                Directory.Delete(Target(), true);
            if (Directory.Exists("/" + dir))
                Directory.Delete("/" + dir, true);
        }

        /// <summary>
        /// Order is each action's index, so actions run in array order; one Computer is made per
        /// name, duplicates included.
        /// </summary>
        private static Project NewProject(IEnumerable<IActionBase> actions, params string[] computers)
        {
            return new Project
            {
                Computers = computers.Select(c => new Computer { NameOrIP = c }).ToList(),
                Credentials = new CredentialsSet(),
                AsyncCount = 2,
                Schedule = new ScheduleOption(),
                Timeout = new TimeoutOption(),
                Tasks = new TaskList { Actions = actions.Select((a, i) => new OrderedAction { Action = a, Order = i }).ToList() }
            };
        }

        private static Project Run(IEnumerable<IActionBase> actions, params string[] computers)
        {
            Project project = NewProject(actions, computers);
            project.StartProject();
            return project;
        }

        /// <summary>
        /// Single throws if the name is missing or repeated, which is why the cancel test, with
        /// localhost twice, indexes Jobs instead.
        /// </summary>
        private static ProjectJob Job(Project project, string computer)
        {
            return project.ProjectRunner.Jobs.Single(j => j.Computer.NameOrIP == computer);
        }

        [Fact]
        public void PingAndWaitForComputerAnswerForLocalhostOnly()
        {
            // With MaximumWaitTime 0 localhost answers the ping but the wait fails with "Wait time
            // Exceeded"; the unknown computer fails at the ping, so its log never reaches Wait for
            // Computer.
            Project project = Run(new IActionBase[] { new PingAction(), new WaitForComputerAction { MaximumWaitTime = 0 } }, "localhost", Unknown);
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, "localhost").Status);
            Assert.Contains("Wait time Exceeded", Job(project, "localhost").LastError);
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, Unknown).Status);
            Assert.DoesNotContain("Wait for Computer", Job(project, Unknown).Log);

            // A wait time of 1 is enough for localhost, and the job completes.
            project = Run(new IActionBase[] { new PingAction(), new WaitForComputerAction { MaximumWaitTime = 1 } }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            Assert.Contains(project.ProgressReportQueue, r => r.Message == "Wait Complete: Success");
        }

        [Fact]
        public void PauseWaitsItsSeconds()
        {
            Stopwatch watch = Stopwatch.StartNew();
            Project project = Run(new IActionBase[] { new PauseAction { Seconds = 2 } }, "localhost");
            // An elapsed time of at least 2 seconds shows StartProject blocked through the whole
            // pause.
            Assert.True(watch.Elapsed >= TimeSpan.FromSeconds(2));
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
        }

        [Fact]
        public void CopyFilesCopiesMatchingFilesAndHonoursOverwriteAndSubfolders()
        {
            string source = Path.Combine(Path.GetTempPath(), dir);
            Directory.CreateDirectory(Path.Combine(source, "sub"));
            File.WriteAllText(Path.Combine(source, "a.txt"), "new");
            File.WriteAllText(Path.Combine(source, "b.log"), "log");
            File.WriteAllText(Path.Combine(source, "sub", "c.txt"), "sub");
            Directory.CreateDirectory(Target());
            File.WriteAllText(Target("a.txt"), "old");

            // First pass: only top-level *.txt without overwrite, so a.txt keeps "old", b.log does
            // not match and sub is not entered.
            CopyFilesAction copy = new CopyFilesAction { CopyFrom = source, CopyTo = @"C:\" + dir, FileName = "*.txt", Overwrite = false, IncludeSubFolders = false };
            Run(new IActionBase[] { copy }, "localhost");
            Assert.Equal("old", File.ReadAllText(Target("a.txt")));
            Assert.False(File.Exists(Target("b.log")));
            Assert.False(File.Exists(Target("sub/c.txt")));

            // The same action object is run again with overwrite and subfolders both on.
            copy.Overwrite = true;
            copy.IncludeSubFolders = true;
            Project project = Run(new IActionBase[] { copy }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            Assert.Equal("new", File.ReadAllText(Target("a.txt")));
            Assert.Equal("sub", File.ReadAllText(Target("sub/c.txt")));
        }

        [Fact]
        public void FileCopyLeavesWhatItMayNotWriteAndFailsWithAFailedFile()
        {
            string source = Path.Combine(Path.GetTempPath(), dir);
            Directory.CreateDirectory(source);
            File.WriteAllText(Path.Combine(source, "a.txt"), "new content");
            File.WriteAllText(Path.Combine(source, "b.txt"), "new content");
            Directory.CreateDirectory(Target());
            File.WriteAllText(Target("a.txt"), "old");

            // The source is locked at the first attempt: the retry keeps the file it may not overwrite.
            MyFileCopy copy = new MyFileCopy(source, Target(), "a.txt") { RetryWaitSeconds = 0 };
            FileStream locked = new FileStream(Path.Combine(source, "a.txt"), FileMode.Open, FileAccess.Read, FileShare.None);
            copy.AttemptRetry += (s, attempt, left, error) => locked.Dispose();
            copy.BeginCopy();
            Assert.Equal(MyFileCopy.CopyStatusType.Complete, copy.CopyStatus);
            Assert.Equal("old", File.ReadAllText(Target("a.txt")));

            // A stop while one file is copied leaves the next file as it was.
            File.WriteAllText(Target("b.txt"), "old");
            copy = new MyFileCopy(source, Target(), "*.txt", false, true);
            // The first percent report stops the copy; one of the two files gets "new content" and
            // the other stays "old", sorted because which one is not asserted.
            copy.PercentChanged += (s, percent, bytes, left, speed, total) => s.StopCopy();
            copy.BeginCopy();
            Assert.Equal(MyFileCopy.CopyStatusType.Interrupted, copy.CopyStatus);
            Assert.Equal(new[] { "new content", "old" }, new[] { "a.txt", "b.txt" }.Select(f => File.ReadAllText(Target(f))).OrderBy(t => t).ToArray());

            // A file that cannot be written fails the copy, though the next one is copied.
            copy = new MyFileCopy(source, Target("sub"), "*.txt", false, true) { RetryAttempts = 0 };
            // When file number 1 starts, a directory with that file's name is put in its place, so
            // writing it fails; RetryAttempts 0 makes the failure final, and the other file is
            // still copied.
            copy.StatusChanged += (s, status) =>
            {
                if (status == MyFileCopy.CopyStatusType.InProgress && s.CurrentFileNumber == 1)
                    Directory.CreateDirectory(Path.Combine(Target("sub"), s.CurrentFile));
            };
            copy.BeginCopy();
            Assert.Equal(MyFileCopy.CopyStatusType.Failed, copy.CopyStatus);
            Assert.Single(Directory.GetFiles(Target("sub")));
        }

        [Fact]
        public void DeleteFilesRemovesMatchingFilesAndTheFolderWhenAsked()
        {
            Directory.CreateDirectory(Target("sub"));
            File.WriteAllText(Target("a.txt"), "");
            File.WriteAllText(Target("b.log"), "");
            File.WriteAllText(Target("sub/c.txt"), "");

            // The pattern is given as a Windows path; only top-level *.txt files go, b.log and
            // sub/c.txt stay.
            Project project = Run(new IActionBase[] { new DeleteFilesAction { FileName = @"C:\" + dir + @"\*.txt" } }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            Assert.False(File.Exists(Target("a.txt")));
            Assert.True(File.Exists(Target("b.log")));
            Assert.True(File.Exists(Target("sub/c.txt")));

            // The assertions show that with IncludeSubFolders b.log is gone and the subfolder is
            // removed while the test's folder stays.
            Run(new IActionBase[] { new DeleteFilesAction { FileName = @"C:\" + dir + @"\*.log", IncludeSubFolders = true } }, "localhost");
            Assert.False(File.Exists(Target("b.log")));
            Assert.False(Directory.Exists(Target("sub")));
            Assert.True(Directory.Exists(Target()));

            // DeleteDirectory removes the folder itself once the matching files are deleted.
            Run(new IActionBase[] { new DeleteFilesAction { FileName = @"C:\" + dir + @"\*.txt", DeleteDirectory = true } }, "localhost");
            Assert.False(Directory.Exists(Target()));

            // With a user name and password, the IPC$ share is connected first (net.exe).
            project = NewProject(new IActionBase[] { new DeleteFilesAction { FileName = @"C:\" + dir + @"\*.txt" } }, Unknown, "localhost");
            project.Credentials = new CredentialsSet { UseLoggedOn = false, UserName = "admin", Password = "secret" };
            project.StartProject();
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, Unknown).Status);
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            Assert.Contains(project.ProgressReportQueue, r => r.Message == "Connection to localhost and share IPC$ was successful.");
            Assert.Contains(project.ProgressReportQueue, r => r.Message == "Connection to " + Unknown + " and share IPC$ was  not successful.");
        }

        [Fact]
        public void ExecuteProgramRunsOnTheTargetAndFailsWhenItCannotStart()
        {
            Directory.CreateDirectory(Target());
            // The script writes its first argument to ran.txt; chmod makes it executable for the
            // run.
            File.WriteAllText(Target("setup.sh"), "#!/bin/sh\necho \"$1\" > " + Target("ran.txt") + "\n");
            Process.Start("chmod", "+x " + Target("setup.sh")).WaitForExit();

            ExecuteProgramAction execute = new ExecuteProgramAction { FileToExecutePath = @"C:\" + dir + @"\setup.sh", CommandLineArgs = "/quiet" };
            Project project = Run(new IActionBase[] { execute }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            Assert.Equal("/quiet", File.ReadAllText(Target("ran.txt")).Trim());

            execute.FileToExecutePath = @"C:\" + dir + @"\missing.exe";
            project = Run(new IActionBase[] { execute }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, "localhost").Status);
            // A program that cannot be found fails the job with return code 9 in its last error.
            Assert.Contains("return code 9", Job(project, "localhost").LastError);
        }

        [Fact]
        public void TimedOutActionFailsOnlyItsOwnJob()
        {
            // The second host is the folder /<dir>. wait.sh sleeps by host and by call: localhost's
            // second call runs past the timeout while the other host's, started later, ends within it.
            string other = "/" + dir + "/C$/" + dir;
            Directory.CreateDirectory(Target());
            Directory.CreateDirectory(other);
            File.WriteAllText(Target("wait.sh"), "#!/bin/sh\n[ \"$1\" = 2 ] && sleep 30\n");
            File.WriteAllText(other + "/wait.sh", "#!/bin/sh\nsleep 4\n");
            string wait = @"C:\" + dir + @"\wait.sh";
            Project project = NewProject(new IActionBase[] { new ExecuteProgramAction { FileToExecutePath = wait, CommandLineArgs = "1" }, new ExecuteProgramAction { FileToExecutePath = wait, CommandLineArgs = "2" }, new PauseAction { Seconds = 0 } }, "localhost", dir);
            // The 20-second bound below can only hold if this timeout ends localhost's 30-second
            // call, so the job is abandoned rather than waited out.
            project.Timeout = new TimeoutOption { IsChecked = true, Timeout = 6000 };
            Stopwatch watch = Stopwatch.StartNew();
            project.StartProject();
            Assert.True(watch.Elapsed < TimeSpan.FromSeconds(20));
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, "localhost").Status);
            Assert.StartsWith("Timed out", Job(project, "localhost").LastError);
            // The failed job stops at the timed-out action; the Pause after it never begins.
            Assert.DoesNotContain("Beginning action Pause", Job(project, "localhost").Log);
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, dir).Status);
        }

        [Fact]
        public void ShutDownAndLogOffReachTheTargetWithTheirFlags()
        {
            // The log is deleted first so it holds only this run's lines.
            string log = "/localhost/Win32Shutdown.log";
            File.Delete(log);
            Project project = Run(new IActionBase[] { new LogOffAction(), new LogOffAction { Force = true }, new ShutdownAction(), new ShutdownAction { Force = true } }, "localhost");
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            // One line per request: Force adds 4 and shutdown adds 1, so a forced shutdown is 1 +
            // 4 = 5.
            Assert.Equal(new[] { "Flags=0", "Flags=4", "Flags=1", "Flags=5" }, File.ReadAllLines(log));
            Assert.Contains(project.ProgressReportQueue, r => r.Message == "Successfully sent a Forced Log Off request.");

            project = Run(new IActionBase[] { new ShutdownAction() }, Unknown);
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, Unknown).Status);
        }

        [Fact]
        public void FailedComputerDoesNotStopAnotherAndProgressCountsTheShareDone()
        {
            List<ProjectProgressEventArgs> progress = new List<ProjectProgressEventArgs>();
            // The unknown computer is listed first; localhost runs the program true and a
            // zero-second pause.
            Project project = NewProject(new IActionBase[] { new ExecuteProgramAction { FileToExecutePath = "true" }, new PauseAction { Seconds = 0 } }, Unknown, "localhost");
            bool completed = false;
            // The list is locked because two jobs may run at once and report progress at the same
            // time.
            project.ProjectProgressChanged += (s, e) => { lock (progress) progress.Add(e); };
            project.ProjectComplete += (s, e) => completed = true;
            project.StartProject();

            Assert.True(completed);
            Assert.Equal(ProjectJob.StatusType.Failed, Job(project, Unknown).Status);
            Assert.Equal(ProjectJob.StatusType.Complete, Job(project, "localhost").Status);
            // Reports are sorted by progress since their arrival order is not assumed; one of two
            // computers done gives 50, both give 100.
            ProjectProgressEventArgs last = progress.OrderBy(p => p.OverallProgress).Last();
            Assert.Equal(100, last.OverallProgress);
            Assert.Equal(1, last.Failures);
            Assert.Equal(1, last.Successes);
            Assert.Contains(progress, p => p.OverallProgress == 50);
        }

        [Fact]
        public void CancelStopsQueuedJobsAndRaisesProjectCancelled()
        {
            // Three jobs with AsyncCount 1, so only the first runs while the others wait queued.
            Project project = NewProject(new IActionBase[] { new PauseAction { Seconds = 2 } }, "localhost", "127.0.0.1", "localhost");
            project.AsyncCount = 1;
            bool cancelled = false;
            project.ProjectCancelled += (s, e) => cancelled = true;
            Task run = Task.Run(() => project.StartProject());
            // ProjectRunner may still be null while the other task starts the project, so both are
            // checked before cancelling.
            while (project.ProjectRunner == null || project.ProjectRunner.Jobs[0].Status != ProjectJob.StatusType.InProgress)
                Thread.Sleep(50);
            project.CancelProject();
            // The 10-second bound keeps the test from hanging if cancelling does not end
            // StartProject.
            Assert.True(run.Wait(10000));

            Assert.True(cancelled);
            Assert.Equal(ProjectJob.StatusType.Cancelled, project.ProjectRunner.Jobs[0].Status);
            // Jobs that never started stay Queued; only the running one is marked Cancelled.
            Assert.All(project.ProjectRunner.Jobs.Skip(1), j => Assert.Equal(ProjectJob.StatusType.Queued, j.Status));
        }
    }
}
