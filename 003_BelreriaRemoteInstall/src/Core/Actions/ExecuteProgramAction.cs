using System;
using System.Collections.Generic;
using System.IO;
using System.Management;
using System.Threading;

namespace Belreria.RemoteInstall.Core.Actions
{
    /// <summary>
    /// Runs a program on the target computer through WMI (Win32_Process Create) and waits for it
    /// to end. An .msi file runs through msiexec /i and a .vbs file through cscript, as the
    /// single-file preview shows. One instance serves every job, so the programs it is waiting
    /// for are kept in a list for Cancel to reach.
    /// </summary>
    [Serializable]
    public class ExecuteProgramAction : ActionBase
    {
        [Serializable]
        private class RunningProgram
        {
            public ManagementScope Scope;
            public uint ProcessId;
            public bool Cancelled;
        }

        [NonSerialized]
        private List<RunningProgram> runningPrograms;

        public ExecuteProgramAction()
        {
            FileToExecutePath = "";
            CommandLineArgs = "";
            // No time limit.
            TimeOut = 0;
        }

        /// <summary>
        /// The program's path on the target computer.
        /// </summary>
        public string FileToExecutePath { get; set; }

        public string CommandLineArgs { get; set; }

        /// <summary>
        /// Minutes to wait for the program to end; 0 waits without limit.
        /// </summary>
        public int TimeOut { get; set; }

        public override string Name
        {
            get { return "Execute Program"; }
        }

        public override string Description
        {
            get { return "Executes a program on the computer."; }
        }

        public override ActionType TypeOfAction
        {
            get { return ActionType.Execute; }
        }

        public override string JobActionText
        {
            get { return "Executing program"; }
        }

        /// <summary>
        /// The command line the target runs, for example msiexec.exe /i "C:\My Files\a.msi" /qn.
        /// </summary>
        private string CommandLine
        {
            get
            {
                string file = FileToExecutePath.Contains(" ") ? "\"" + FileToExecutePath + "\"" : FileToExecutePath;
                switch (Path.GetExtension(FileToExecutePath).ToLowerInvariant())
                {
                    case ".vbs":
                        return "cscript.exe " + file + " " + CommandLineArgs;
                    case ".msi":
                        return "msiexec.exe /i " + file + " " + CommandLineArgs;
                    default:
                        return file + " " + CommandLineArgs;
                }
            }
        }

        /// <summary>
        /// Fails when the program cannot be started (a non-zero return code of Create), when it
        /// runs past TimeOut (it is then terminated) or when the action is cancelled. No exception
        /// leaves this method.
        /// </summary>
        public override ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job)
        {
            ActionResult result = new ActionResult();
            Report(job, "Starting " + CommandLine, ActionStatusType.InProgress, "...");

            RunningProgram program = null;
            try
            {
                ManagementScope scope = GetWMIScope(computer, credentials);
                scope.Connect();

                ManagementClass processClass = new ManagementClass(scope, new ManagementPath("Win32_Process"), null);
                ManagementBaseObject inParams = processClass.Methods["Create"].InParameters;
                inParams["CommandLine"] = CommandLine;
                ManagementBaseObject outParams = processClass.InvokeMethod("Create", inParams, null);

                int returnValue = Convert.ToInt32(outParams["ReturnValue"]);
                if (returnValue != 0)
                {
                    result.Result = ActionStatusType.Failed;
                    result.Message = "The program could not be started: return code " + returnValue + ".";
                    Report(job, result.Message, ActionStatusType.Failed, "Failed");
                    return result;
                }

                program = new RunningProgram { Scope = scope, ProcessId = Convert.ToUInt32(outParams["ProcessId"]) };
                lock (this)
                {
                    if (runningPrograms == null)
                        runningPrograms = new List<RunningProgram>();
                    runningPrograms.Add(program);
                }
                Report(job, "Running as process " + program.ProcessId, ActionStatusType.InProgress, "Running");

                DateTime endTime = TimeOut > 0 ? DateTime.Now.AddMinutes(TimeOut) : DateTime.MaxValue;
                ObjectQuery query = new ObjectQuery("SELECT * FROM Win32_Process WHERE ProcessId = " + program.ProcessId);
                while (new ManagementObjectSearcher(scope, query).Get().Count > 0)
                {
                    if (program.Cancelled || DateTime.Now >= endTime)
                    {
                        Terminate(program);
                        result.Result = program.Cancelled ? ActionStatusType.Cancelled : ActionStatusType.Failed;
                        result.Message = program.Cancelled ? "The program was cancelled." : "The program did not end within " + TimeOut + " minutes.";
                        Report(job, result.Message, result.Result, program.Cancelled ? "Cancelled" : "Timed out");
                        return result;
                    }
                    Thread.Sleep(500);
                }

                result.Result = ActionStatusType.Success;
                result.Message = "Program Complete";
                Report(job, "Execute Complete: Success", ActionStatusType.Success, "Success");
            }
            catch (Exception ex)
            {
                result.Result = ActionStatusType.Failed;
                result.Message = ex.Message;
                Report(job, "Execute Complete: " + ex.Message, ActionStatusType.Failed, "Failed");
            }
            finally
            {
                lock (this)
                {
                    if (program != null)
                        runningPrograms.Remove(program);
                }
            }
            return result;
        }

        private void Terminate(RunningProgram program)
        {
            ObjectQuery query = new ObjectQuery("SELECT * FROM Win32_Process WHERE ProcessId = " + program.ProcessId);
            foreach (ManagementObject process in new ManagementObjectSearcher(program.Scope, query).Get())
            {
                process.InvokeMethod("Terminate", null, null);
            }
        }

        /// <summary>
        /// Stops every program this action is waiting for.
        /// </summary>
        public override void Cancel()
        {
            lock (this)
            {
                if (runningPrograms != null)
                    runningPrograms.ForEach(p => p.Cancelled = true);
            }
        }

        private void Report(ProjectJob job, string message, ActionStatusType status, string jobActionProgress)
        {
            OnReportProgress(new ProgressReportEventArgs(new ProgressReport()
            {
                Job = job,
                ReportType = ProgressReport.ProgressReportType.ActionValue,
                Action = this,
                Message = message,
                Status = status,
                Value = 0,
                Value2 = 0,
                JobActionProgress = jobActionProgress
            }));
        }

        public override string ToString()
        {
            return Name + ": " + CommandLine;
        }
    }
}
