/*
 * Serializable timeout setting: whether it applies, its length, and whether to kill on expiry.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
    [Serializable()]
    public class TimeoutOption
    {
        public Boolean IsChecked { get; set; }
        public Int32 Timeout { get; set; }
        public Boolean KillOnTimeout { get; set; }
    }
}
