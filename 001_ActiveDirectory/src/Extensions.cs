using System;
using System.ComponentModel;

namespace ActiveDirectory
{
    public static class Extensions
    {
        /// <summary>
        /// Runs the action on the thread that owns the control, waiting for it there.
        /// </summary>
        public static void InvokeIfRequired<T>(this T control, Action<T> action) where T : ISynchronizeInvoke
        {
            if (control.InvokeRequired)
            {
                control.Invoke(action, new object[] { control });
            }
            else
            {
                action(control);
            }
        }

        public static bool Contains(this string text, string value, StringComparison comparison)
        {
            return text.IndexOf(value, comparison) >= 0;
        }
    }
}
