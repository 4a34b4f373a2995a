/*
 * Named, timestamped list of ordered actions. The constructor guarantees that Actions is non-null
 * and records Created in local time when the list is built.
 */
using System;
using System.Collections.Generic;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class TaskList
    {
        public virtual string Name { get; set; }
        public virtual string Description { get; set; }
        public virtual DateTime Created { get; set; }

        public virtual List<OrderedAction> Actions { get; set; }

        public TaskList()
        {
            if (this.Actions == null)
            {
                this.Actions = new List<OrderedAction>();
            }
            this.Created = DateTime.Now;
        }
    }
}
