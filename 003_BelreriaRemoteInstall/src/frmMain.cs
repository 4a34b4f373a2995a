using System;
using System.Windows.Forms;
using ProductRegistration;
using RegistrationLicensing;

namespace Belreria.RemoteInstall
{
    public partial class frmMain : Form
    {
        private Validator validator;

        public frmMain(Validator validator)
        {
            InitializeComponent();
            this.validator = validator;
            this.Text = Program.AppName;
        }

        /// <summary>
        /// A registered licence opens on the de-activation panel. A de-activation deletes the
        /// licence file, and the program then closes, as the dialog says.
        /// </summary>
        private void registrationToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using (frmRegistration frm = new frmRegistration(validator, Program.PurchaseURL, true))
            {
                frm.ShowDialog(this);
            }
            if (!validator.HashFileExist())
            {
                this.Close();
            }
        }
    }
}
