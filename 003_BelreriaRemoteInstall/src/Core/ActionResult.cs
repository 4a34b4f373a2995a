/*
 * Serializable result of an action: its status and a readable message.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class ActionResult
    {
        public String Message { get; set; }
        public ActionStatusType Result { get; set; }
        
    }

}
