using System;
using System.DirectoryServices;
using System.Windows.Forms;

namespace ActiveDirectory
{
    /// <summary>
    /// Asks for a domain to browse and, optionally, the user name and password to browse it with.
    /// OK binds to the domain first, and a refused bind keeps the dialog open with the reason.
    /// </summary>
    public partial class frmNewConnection : Form
    {
        public frmNewConnection()
        {
            InitializeComponent();
            try
            {
                txtDomain.Text = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain().Name;
            }
            catch (Exception)
            {
                // Not joined to a domain: the user types one.
            }
        }

        public string SelectedPath
        {
            get { return txtDomain.Text.Trim(); }
        }

        public string UserName
        {
            get { return txtUserName.Text.Trim(); }
        }

        public string Password
        {
            get { return txtPassword.Text; }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                string path = ADProvider.GetADPathFromDomainName(SelectedPath);
                using (DirectoryEntry entry = string.IsNullOrEmpty(UserName)
                    ? new DirectoryEntry(path)
                    : new DirectoryEntry(path, UserName, Password, AuthenticationTypes.Secure))
                {
                    // Reading the entry binds to the domain, with the credentials when given.
                    Guid bound = entry.Guid;
                }
                this.DialogResult = DialogResult.OK;
            }
            catch (Exception ex)
            {
                lblError.Text = "Cannot connect to " + SelectedPath + ": " + ex.Message;
            }
        }
    }
}
