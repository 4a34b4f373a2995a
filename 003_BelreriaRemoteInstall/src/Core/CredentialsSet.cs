/*
 * Account name and password for remote connections; by default the logged-on identity is used
 * instead.
 */
using System;

namespace Belreria.RemoteInstall.Core
{
    [Serializable]
    public class CredentialsSet
    {
        public bool UseLoggedOn { get; set; }
        public String UserName { get; set; }
        public String Password { get; set; }

        public CredentialsSet()
        {
            this.UseLoggedOn = true;
        }

        /// <summary>
        /// Blanks the stored name and password; it runs only when called explicitly.
        /// </summary>
        public void Dispose()
        {
            UserName = String.Empty;
            Password = String.Empty;
        }
    }
}
