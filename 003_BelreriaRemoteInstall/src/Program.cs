using System;
using System.Windows.Forms;
using Belreria.RemoteInstall.Properties;
using ProductRegistration;
using RegistrationLicensing;

namespace Belreria.RemoteInstall
{
    static class Program
    {
        public const string AppName = "Belreria Remote Install";
        public const string PurchaseURL = "http://www.belreria.example/purchase";
        private const int ProductId = 42017;
        private const string Salt = "Belreria.RemoteInstall";

        /// <summary>
        /// Checks the licence, starting the trial on a first start, and shows the registration
        /// dialog while the program is not licensed. A running trial goes on after the dialog.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            Validator validator = new Validator(AppName, ProductId, Salt);
            validator.ActivationServiceURL = Settings.Default.ActivationServiceURL;
            if (!validator.HashFileExist())
            {
                validator.StartTrial();
            }

            while (!validator.IsLicensed)
            {
                using (frmRegistration frm = new frmRegistration(validator, PurchaseURL, true))
                {
                    if (frm.ShowDialog() == DialogResult.Cancel)
                    {
                        return;
                    }
                }
                if (validator.IsTrial && validator.DaysLeft > 0)
                {
                    break;
                }
            }

            Application.Run(new frmMain(validator));
        }
    }
}
