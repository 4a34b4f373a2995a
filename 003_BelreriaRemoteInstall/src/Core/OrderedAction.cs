/*
 * Pairs an action with its Order number. ToString uses Action's text, so Action must be set first.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
	[Serializable]
    public class OrderedAction
    {
        public virtual IActionBase Action { get; set; }

        public virtual Int32 Order { get; set; }

        public override string ToString()
        {
            return Action.ToString();
        }
    }
}
