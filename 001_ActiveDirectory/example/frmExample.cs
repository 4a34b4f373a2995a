/*
 * Joins the tree and window controls in one form. Loading the form fills the tree from the domain.
 * A selected node or a new root is then shown in the window, and double-clicking an item in the
 * window moves the tree to it. Search requests from either control share one handler, which
 * queries the directory on a background task and writes status and results into the list below.
 */
using System;
using System.DirectoryServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using ActiveDirectory;
using ActiveDirectory.Events;

namespace ADBrowserExample
{
    public partial class frmExample : Form
    {
        public frmExample()
        {
            InitializeComponent();
        }

        private void frmExample_Load(object sender, EventArgs e)
        {
            adTreeControl1.EnumerateObjectsForDomain();
        }

        private void adTreeControl1_SelectedPathChanged(object sender, SelectedPathChangedEventArgs e)
        {
            adWindowControl1.BeginDisplayContent(e.Path);
        }

        /// <summary>
        /// A new root (the first, or one from New Connection) is shown in the window.
        /// </summary>
        private void adTreeControl1_RootChanged(object sender, RootChangedEventArgs e)
        {
            adWindowControl1.BeginDisplayContent(e.RootPath);
        }

        private void adWindowControl1_WindowItemDoubleClicked(object sender, WindowItemDoubleClickedEventArgs e)
        {
            adTreeControl1.SelectPathFromCurrentNode(e.ADObjectClicked.Name, e.ADObjectClicked.Path);
        }

        /// <summary>
        /// Both controls ask for a search of a category under a container; the names found are
        /// listed below them.
        /// </summary>
        private void SearchRequested(object sender, SearchRequestedEventArgs e)
        {
            lstSearchResults.Items.Clear();
            lstSearchResults.Items.Add("Searching " + e.Name + " for " + e.Category + "...");
            // The query runs off the UI thread, and its continuation runs on a pool thread, so the
            // list is updated through InvokeIfRequired. With two searches in flight, whichever
            // finishes last leaves its lines in the list.
            Task.Factory.StartNew(() => ADProvider.GetObjectsFromPath(e.Path, SearchScope.Subtree, CancellationToken.None, null, e.Category))
                .ContinueWith(t => lstSearchResults.InvokeIfRequired(list =>
                {
                    list.Items.Clear();
                    // Reading t.Result on a faulted task would throw, so the fault is checked
                    // first; InnerException holds the provider's own exception.
                    if (t.IsFaulted)
                    {
                        list.Items.Add("Search failed: " + t.Exception.InnerException.Message);
                        return;
                    }
                    foreach (ADObject found in t.Result)
                        list.Items.Add(found.Name + " (" + found.Path + ")");
                    // For three users found under a container named Sales, this adds "3 User(s) in
                    // Sales" after the three entries.
                    list.Items.Add(t.Result.Count + " " + e.Category + "(s) in " + e.Name);
                }));
        }
    }
}
