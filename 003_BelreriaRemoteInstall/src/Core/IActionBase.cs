/*
 * Contract shared by job actions: display texts, an ActionType tag, an Execute that runs against
 * one computer with given credentials and returns an ActionResult, a ReportProgress event, and
 * Cancel, Pause and Resume controls.
 */
using System;
using System.Xml.Serialization;

namespace Belreria.RemoteInstall.Core
{
    public enum ActionType { Ping, Execute, CopyFiles, DeleteFiles, Reboot, LogOff, ShutDown, TestWMI, Pause, WaitForComputer, None }

    public interface IActionBase
    {
        String JobActionText { get; }

        String Description { get; }

        Boolean HasEditor { get; }

        String Name { get; }

        ActionResult Execute(Computer computer, CredentialsSet credentials, ProjectJob job);

        ActionType TypeOfAction { get; }

        event System.EventHandler<ProgressReportEventArgs> ReportProgress;

        void Cancel();

        void Pause();

        void Resume();
    }
}
