/*
 * Event arguments holding a project's overall progress value plus its failure and success counts.
 */
using System;
using System.Xml.Serialization;

namespace Belreria.RemoteInstall.Core
{
    public class ProjectProgressEventArgs : EventArgs
    {
        public Int32 OverallProgress { get; set; }
        public Int32 Failures { get; set; }
        public Int32 Successes { get; set; }
    }
}
