using System;
using System.DirectoryServices;
using System.Linq;
using System.Threading;
using System.Windows.Forms;

namespace ActiveDirectory
{
    /// <summary>
    /// Shows a directory object's attributes, formatted through ADProvider, with its photo, its
    /// disabled and locked state and its groups where the object has them.
    /// </summary>
    public partial class frmProperties : Form
    {
        private readonly string adPath;

        public frmProperties(string adPath)
        {
            InitializeComponent();
            this.adPath = adPath;
        }

        private void frmProperties_Load(object sender, EventArgs e)
        {
            try
            {
                DirectoryEntry entry = ADProvider.GetDirectoryEntryFromPath(adPath);
                this.Text = entry.Name + " Properties";
                lvProperties.BeginUpdate();
                foreach (string name in entry.Properties.PropertyNames.Cast<string>().OrderBy(n => n))
                {
                    string commonName = ADProvider.GetCommonNameForProperty(name);
                    foreach (object value in entry.Properties[name])
                    {
                        lvProperties.Items.Add(new ListViewItem(new[] { commonName, name, ADProvider.ProperlyFormatted(value) }));
                    }
                }
                lvProperties.EndUpdate();

                picThumbnail.Image = ADProvider.GetThumbNailPhoto(entry);
                picThumbnail.Visible = picThumbnail.Image != null;
                lblDisabled.Visible = ADProvider.IsObjectDisabled(entry);
                lblLocked.Visible = ADProvider.IsAccountLocked(entry);

                if (entry.Properties.Contains("userAccountControl"))
                {
                    foreach (ADObject group in ADProvider.GetUserGroupMembership(adPath, CancellationToken.None))
                    {
                        lstGroups.Items.Add(group.Name);
                    }
                }
                lstGroups.Visible = lblGroups.Visible = lstGroups.Items.Count > 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Unable to read the properties of " + adPath + ": " + ex.Message);
            }
        }
    }
}
