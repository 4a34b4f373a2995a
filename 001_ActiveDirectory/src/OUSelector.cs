using System;
using System.Windows.Forms;

namespace ActiveDirectory
{
    /// <summary>
    /// Picks a container of the domain (OUs and containers only) and whether its sub-containers
    /// count too.
    /// </summary>
    public partial class OUSelector : Form
    {
        /// <summary>
        /// includeSubItems is the starting state of the "include sub-containers" check box.
        /// </summary>
        public OUSelector(bool includeSubItems)
        {
            InitializeComponent();
            chkIncludeSubItems.Checked = includeSubItems;
            adTreeControl1.LimitResultsToObjectCategory = ADObjectCategory.Container;
        }

        /// <summary>
        /// The LDAP path of the selected container, or "" when none is selected. It is kept as it
        /// is chosen: the tree may drop its selection when the dialog closes (seen under Mono).
        /// </summary>
        public string SelectedPath { get; private set; } = "";

        public bool IncludeSubItems
        {
            get { return chkIncludeSubItems.Checked; }
        }

        private void OUSelector_Load(object sender, EventArgs e)
        {
            adTreeControl1.EnumerateObjectsForDomain();
        }

        private void adTreeControl1_SelectedPathChanged(object sender, Events.SelectedPathChangedEventArgs e)
        {
            SelectedPath = e.Path;
            btnOK.Enabled = !string.IsNullOrEmpty(e.Path);
        }
    }
}
