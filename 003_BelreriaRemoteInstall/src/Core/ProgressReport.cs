/*
 * Carries one progress update about a job or an action. ReportType says whether it holds info or a
 * value for the action or for the job, and Value and Value2 hold untyped payloads. ToString puts
 * the job's computer name or IP before Message.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class ProgressReport
    {
        #region Enums
        public enum ProgressReportType
        {
            ActionInfo,
            ActionValue,

            JobInfo,
            JobValue
        };
        #endregion

        #region Properties
        public ProgressReportType ReportType
        {
            get;
            set;
        }
        public ProjectJob Job
        {
            get;
            set;
        }
        public IActionBase Action
        {
            get;
            set;
        }
        public ActionStatusType Status
        {
            get;
            set;
        }
        public string Message
        {
            get;
            set;
        }
        public Object Value
        {
            get;
            set;
        }
        public Object Value2
        {
            get;
            set;
        }
        public string JobActionProgress
        {
            get;
            set;
        }
        #endregion

        public override string ToString()
        {
            string o = "";
            // If Job or Job.Computer is unset, the exception is swallowed and an empty string is
            // returned rather than thrown.
            try
            {
                o = Job.Computer.NameOrIP + ": " + Message;
            }
            catch (Exception)
            {
            }
            
            return o;
        }
    }
}
