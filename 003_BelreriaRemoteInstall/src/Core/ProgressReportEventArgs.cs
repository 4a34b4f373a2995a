/*
 * Carries one ProgressReport through progress events; the report is fixed when the arguments are
 * constructed.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
    public class ProgressReportEventArgs : EventArgs
    {
        public ProgressReportEventArgs(ProgressReport progressReport)
        {
            this.ProgressReport = progressReport;
        }

        public ProgressReport ProgressReport { get; private set; }
    }
}
