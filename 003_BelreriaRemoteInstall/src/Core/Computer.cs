using System;
using System.Data.SqlTypes;

namespace Belreria.RemoteInstall.Core
{
    /// <summary>
    /// A computer record in the database
    /// </summary>
    [Serializable()]
    public class Computer
    {
        /// <summary>
        /// Each new instance gets a fresh Guid. The private setter means callers cannot reassign
        /// it.
        /// </summary>
        public Computer()
        {
            this.Id = Guid.NewGuid();
        }

        /// <summary>
        /// The unique identifier
        /// </summary>
        public virtual Guid Id { get; private set; }

        /// <summary>
        /// The name or IP address of the computer
        /// </summary>
        public virtual string NameOrIP { get; set; }

        /// <summary>
        /// The fully qualified domain name if known yet. Usually not populated until all computers/targets are enumerated.
        /// </summary>
        public virtual string FQDN { get; set; }
    }
}
