/*
 * A Windows Forms user control that shows an Active Directory domain as a tree and loads each
 * branch only when it is first selected. EnumerateObjectsForDomain clears the tree and builds one
 * root node for a domain, filling its first level on the calling thread. After that, each unloaded
 * node shows a "wait" icon in BeforeSelect, loads its children on a background task started from
 * AfterSelect, and gets its normal icon back in AddNodesThreaded. Every TreeNode carries its
 * ADNode in Tag and its ADPath in Name, and lookups, menus and events all depend on that. A
 * right-click stores rightClickNode, which the copy, count, search and properties commands read
 * later, and the three public events report selection, root changes and search requests.
 */
using ActiveDirectory.Events;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.DirectoryServices.ActiveDirectory;
using System.Runtime.InteropServices;


namespace ActiveDirectory
{
    public partial class ADTreeControl : UserControl
    {
        /// <summary>
        /// Native uxtheme call; the constructor uses it to give the tree the "Explorer" visual
        /// style.
        /// </summary>
        [DllImport("uxtheme.dll", CharSet = CharSet.Unicode)]
        public static extern int SetWindowTheme([In] IntPtr hwnd, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubAppName, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubIdList);

        public event EventHandler<SelectedPathChangedEventArgs> SelectedPathChanged;
        public event EventHandler<RootChangedEventArgs> RootChanged;
        public event EventHandler<SearchRequestedEventArgs> SearchRequested;

        /// <summary>
        /// Cache of the current forest's domain names, filled on the first read of Domains and
        /// never refreshed.
        /// </summary>
        private List<string> _Domains;
        private List<string> Domains
        {
            get
            {
                // There is no try here, so a failure in Forest.GetCurrentForest reaches the
                // caller, which is either the root menu's Opening or ItemClicked handler.
                if (_Domains == null)
                {
                    _Domains = new List<string>();
                    foreach (System.DirectoryServices.ActiveDirectory.Domain domain in Forest.GetCurrentForest().Domains)
                    {
                        _Domains.Add(domain.Name);
                    }
                }
                return _Domains;
            }
        }
        /// <summary>
        /// Set only from the New Connection dialog, together with ADProvider's static copies;
        /// OnSearchRequested passes ADProvider's values, not these fields.
        /// </summary>
        public string UserName;
        public string Password;
        /// <summary>
        /// Null here means "no filter chosen". The getter turns it into Other on first read, so
        /// LimitResultsToObjectCategory.Value in the load methods does not throw, and setting null
        /// simply restores Other.
        /// </summary>
        private ADObjectCategory? _LimitResultsToObjectCategory;
        public ADObjectCategory? LimitResultsToObjectCategory
        {
            get
            {
                if (_LimitResultsToObjectCategory == null)
                {
                    _LimitResultsToObjectCategory = ADObjectCategory.Other;
                }
                return _LimitResultsToObjectCategory;
            }
            set
            {
                _LimitResultsToObjectCategory = value;
            }
        }
        private string currentDomain;
        public string CurrentDomain
        {
            get
            {
                try
                {
                    // Null or empty triggers a lookup of the computer's domain; a value set by the
                    // caller is returned as is.
                    if (string.IsNullOrEmpty(currentDomain))
                    {
                        currentDomain = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain().Name;
                    }
                }
                catch (Exception)
                {
                    // The placeholder text is stored, not just returned, so it is not empty and
                    // later reads return it without trying the lookup again.
                    currentDomain = "No Domain Found";
                }
                return currentDomain;}
                
            set {
                currentDomain = value;}
                
        }

        /// <summary>
        /// Returns the ADPath of the selected node, or an empty string when nothing is selected;
        /// the cast assumes every node's Tag is an ADNode, which AddNodes and the root setup
        /// ensure.
        /// </summary>
        public string SelectedPath {
            get {
                var selectedPath = "";
                if (treeView1.SelectedNode != null)

                {

                    ADNode adNode = (ADNode)treeView1.SelectedNode.Tag;

                    selectedPath = adNode.ADPath;

                }

                return selectedPath;}
                

        }

        /// <summary>
        /// Same rule as SelectedPath, but returns the ADNode's Name rather than the node's display
        /// text, which differs for the root.
        /// </summary>
        public string SelectedName {
            get {
                string selectedName = "";
                if (treeView1.SelectedNode != null)

                {

                    ADNode adNode = (ADNode)treeView1.SelectedNode.Tag;

                    selectedName = adNode.Name;

                }

                return selectedName;}
                
        }

        /// <summary>
        /// One token is shared by all background loads: it is passed to GetChildEntries and to
        /// Task.Factory.StartNew in AfterSelect.
        /// </summary>
        CancellationTokenSource tokenSource;
        CancellationToken token;

        /// <summary>
        /// Cancels the current source, then swaps in a fresh one so that loads started afterwards
        /// are not cancelled at birth. Work that has already read the old token sees the
        /// cancellation; Cancel(true) lets the first exception from a registered callback escape
        /// from this call.
        /// </summary>
        public void CancelOperation()
        {
            tokenSource.Cancel(true);
            tokenSource = new CancellationTokenSource();
            token = tokenSource.Token;
        }
        public ADTreeControl()
        {
            // InitializeComponent must run first, because reading treeView1.Handle creates the
            // tree's window, which has to exist before the theme is applied.
            InitializeComponent();
            SetWindowTheme(this.treeView1.Handle, "Explorer", null);
            tokenSource = new CancellationTokenSource();
            token = tokenSource.Token;
            // A freshly created source is never cancelled, so this check does not throw here.
            token.ThrowIfCancellationRequested();
        }

        /// <summary>
        /// Works in two modes. With nothing selected, it searches the whole tree by key (node Name,
        /// which is the ADPath) and selects the first match. With a node selected, it only compares
        /// the Text of that node's direct children with nodeName and ignores nodePath; for example,
        /// with "Sales" selected and children "Users" and "Groups", nodeName "Users" selects that
        /// child, and a name that matches nothing leaves the selection unchanged.
        /// </summary>
        public void SelectPathFromCurrentNode(string nodeName, string nodePath)
        {
            if (treeView1.SelectedNode == null)
            {
                var treeNodes = treeView1.Nodes.Find(nodePath, true);
                // GetUpperBound(0) is -1 for an empty array, so this means "at least one match".
                if (treeNodes.GetUpperBound(0) > -1)
                {
                    treeView1.SelectedNode = treeNodes[0];
                }
              
                return;
            }
            TreeNode foundNode = null;
            foreach (TreeNode tmpNode in treeView1.SelectedNode.Nodes)
            {
                if (tmpNode.Text == nodeName)
                {
                    foundNode = tmpNode;
                    break;
                }
            }
            if (foundNode != null)
            {
                treeView1.SelectedNode = foundNode;
            }
        }
        /// <summary>
        /// Probes for the computer's domain first and returns silently when it is not joined;
        /// otherwise it loads that domain, and any exception from the load is swallowed.
        /// </summary>
        public void EnumerateObjectsForDomain()
        {
            try
            {
                System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain();
            }
            catch (Exception)
            {
                // Not joined to a domain
                return;
            }

            try
            {
                var domain = System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain().Name;
                EnumerateObjectsForDomain(domain);
            }
            catch
            {
                // Empty, no domain
            }
        }
        /// <summary>
        /// Rebuilds the whole tree for one domain, synchronously on the calling thread, with a wait
        /// cursor shown for the duration.
        /// </summary>
        public void EnumerateObjectsForDomain(string domainName)
        {
            treeView1.Cursor = Cursors.WaitCursor;
            try
            {
                this.treeView1.Nodes.Clear();
            }
            catch (Exception)
            {
                    
            }
                
            try
            {
                // The child list is fetched before the root node is created, so if this or the
                // next call throws, the tree stays empty and RootChanged is not raised.
                string domainLDAPPath = ADProvider.GetADPathFromDomainName(domainName);
                List<ADNode> childNodesToAdd = ADProvider.GetChildEntries(domainLDAPPath, token, LimitResultsToObjectCategory.Value);
                // The tree was just cleared, so this is normally true and it produces the single
                // top-level node that the rest of the class reaches as Nodes[0].
                if (this.treeView1.Nodes.Count == 0)
                {
                    // Image 2 is ADRoot16.png in imageList1; the display text differs from the
                    // ADNode's Name, which is what SelectedName returns.
                    TreeNode rootNode = new TreeNode("Root (" + domainName + ") (right click to change)", 2, 2);
                    ADNode n = ADProvider.GetADNodeFromPath(domainLDAPPath);
                    rootNode.Tag = n;
                    rootNode.Name = n.ADPath;
                    this.treeView1.Nodes.Add(rootNode);
                }
                // On this path AddNodes runs on the UI thread, so children are added directly. The
                // root is then marked as enumerated so that selecting it does not start a second
                // load.
                AddNodes(this.treeView1.Nodes[0], childNodesToAdd);
                ((ADNode)this.treeView1.Nodes[0].Tag).IsEnumerated = true;
            }
            catch (ActiveDirectoryObjectNotFoundException)
            {
                // Do nothing.
            }
            catch (Exception ex)
            {
                // Any other failure is reported here; ActiveDirectoryObjectNotFoundException is
                // ignored and leaves the tree as it stands.
                MessageBox.Show("An error occurred enumerating Active Directory items: " + ex.Message);
            }
            finally
            {
                // The root is expanded only when it actually received children.
                if (treeView1.Nodes.Count >= 1)
                {
                    if (treeView1.Nodes[0].Nodes.Count >= 1)
                    {
                        if (!treeView1.Nodes[0].IsExpanded)
                        {
                            treeView1.Nodes[0].Expand();
                        }
                    }
                }

                treeView1.Cursor = Cursors.Default;
                // RootChanged is raised whenever a root exists, even if a later step failed, and
                // carries the root's ADPath and its display text.
                if (treeView1.Nodes.Count >= 1)
                {
                    this.OnRootChanged(new RootChangedEventArgs(((ADNode)this.treeView1.Nodes[0].Tag).ADPath, this.treeView1.Nodes[0].Text));
                }
            }
        }
        /// <summary>
        /// Turns each ADNode into a TreeNode with an icon for its category, Tag set to the ADNode
        /// and Name set to the ADPath, which is the key Nodes.Find uses. Called from a background
        /// thread, each add is posted with BeginInvoke, so the nodes appear after this method
        /// returns, in the order they were posted.
        /// </summary>
        private void AddNodes(TreeNode node, IEnumerable<ADNode> childNodesToAdd)
        {
            try
            {
                int indx;
                foreach (ADNode n in childNodesToAdd)
                {
                    indx = GetImageIndexForObjectCategory(n.ObjectCategory, false);
                    TreeNode newNode = new TreeNode(n.Name, indx, indx);
                    newNode.Tag = n;
                    newNode.Name = n.ADPath;
                    if (this.treeView1.InvokeRequired)
                    {
                        this.treeView1.BeginInvoke(new MethodInvoker(delegate {  node.Nodes.Add(newNode); }));
                    }
                    else
                    {
                        node.Nodes.Add(newNode);
                    }
                }
                
            }
            catch (OperationCanceledException)
            {
                // Reached only if enumerating childNodesToAdd itself throws a cancellation.
                MessageBox.Show("Operation was cancelled");
            }
        }
        /// <summary>
        /// Runs on the thread-pool task started in AfterSelect, with the TreeNode passed as object.
        /// It loads the node's children using the current shared token and then, whatever happened,
        /// puts the node's normal icon back in place of the wait icon set in BeforeSelect.
        /// </summary>
        private void AddNodesThreaded(object treeNode)
        {

            {
                var node = (TreeNode)treeNode;
                var currentNode = (ADNode)node.Tag;
                try
                {


                    // Reads the token field at run time, so a CancelOperation that runs before
                    // this line already gives the new, uncancelled token.
                    var childNodesToAdd = ADProvider.GetChildEntries(currentNode.ADPath, token,
                        LimitResultsToObjectCategory.Value);


                    // An empty result skips AddNodes; the finally block still restores the icon
                    // and expands the node, which has no visible effect on a node with no
                    // children.
                    if (childNodesToAdd.Count > 0)
                    {

                        AddNodes((TreeNode)treeNode, childNodesToAdd);
                    }
                }
                catch (OperationCanceledException)
                {
                    MessageBox.Show("Operation was cancelled");
                    // Clearing the flag lets the next selection start the load again.
                    currentNode.IsEnumerated = false;
                }
                catch (Exception ex)
                {
                    // A failed load is shown, and the next selection of this node tries it again.
                    currentNode.IsEnumerated = false;
                    this.InvokeIfRequired(c => MessageBox.Show("An error occurred enumerating Active Directory items: " + ex.Message));
                }
                finally
                {
                    try
                    {
                        // Computed on the worker thread; every change to the TreeNode itself is
                        // posted to the UI thread below.
                        var indx = GetImageIndexForObjectCategory(currentNode.ObjectCategory, false);
                        // The five posted delegates run on the UI thread in this order: both icon
                        // indexes, repaint of the node's area, an immediate Update, then Expand.
                        // An exception while posting, such as a destroyed handle, is swallowed by
                        // the empty catch.
                        this.BeginInvoke(
                            new MethodInvoker(delegate { node.ImageIndex = indx; }));
                        this.BeginInvoke(new MethodInvoker(delegate { node.SelectedImageIndex = indx; }));
                        this.BeginInvoke(new MethodInvoker(delegate { treeView1.Invalidate(node.Bounds); }));
                        this.BeginInvoke(new MethodInvoker(delegate { treeView1.Update(); }));
                        this.BeginInvoke(new MethodInvoker(delegate { node.Expand(); }));
                      
                    }
                    catch (Exception)
                    {
                     
                    }
                }
            }
        }
        /// <summary>
        /// Maps a category to an index in imageList1, whose order is fixed by the SetKeyName calls
        /// in InitializeComponent, so adding or reordering images changes these numbers. With
        /// isWait false, Person gives 19 (User16.png); with isWait true it gives 37
        /// (UserWait16.png).
        /// </summary>
        private int GetImageIndexForObjectCategory(ADObjectCategory category, bool isWait = false)
        {
            // Both branches overwrite this value, including their default cases.
            int indexToReturn = 6;
            if (!isWait)
            {
                switch (category)
                {

                    case ADObjectCategory.OrganizationalUnit:
                        indexToReturn = 0;
                        break;
                    case ADObjectCategory.Computer:
                        indexToReturn = 3;
                        break;
                    case ADObjectCategory.Person:
                        indexToReturn = 19;
                        break;
                    case ADObjectCategory.Group:
                        indexToReturn = 8;
                        break;
                    case ADObjectCategory.GlobalGroup:
                        indexToReturn = 8;
                        break;
                    case ADObjectCategory.TrustedDomain:
                        indexToReturn = 16;
                        break;
                    case ADObjectCategory.Domain:
                        indexToReturn = 16;
                        break;
                    case ADObjectCategory.Container:
                        indexToReturn = 6;
                        break;
                    case ADObjectCategory.Server:
                        indexToReturn = 13;
                        break;
                    case ADObjectCategory.DomainController:
                        indexToReturn = 14;
                        break;
                    case ADObjectCategory.Other:
                        indexToReturn = 6;
                        break;
                    case ADObjectCategory.PrintQueue:
                        indexToReturn = 11;
                        break;
                    case ADObjectCategory.LocalGroup:
                        indexToReturn = 8;
                        break;
                    // Disabled categories have their own normal icons, but in the wait branch
                    // below they share the icon of the enabled category, for example
                    // PersonDisabled gives 37 there as well.
                    case ADObjectCategory.PersonDisabled:
                        indexToReturn = 20;
                        break;
                    case ADObjectCategory.ComputerDisabled:
                        indexToReturn = 4;
                        break;
                    case ADObjectCategory.ServerDisabled:
                        indexToReturn = 15;
                        break;
                    case ADObjectCategory.DomainControllerDisabled:
                        indexToReturn = 15;
                        break;
                    case ADObjectCategory.Site:
                        indexToReturn = 16;
                        break;
                    case ADObjectCategory.Sites:
                        indexToReturn = 17;
                        break;
                    case ADObjectCategory.Subnet:
                        indexToReturn = 18;
                        break;
                    case ADObjectCategory.Policy:
                        indexToReturn = 10;
                        break;
                    case ADObjectCategory.RPC:
                        indexToReturn = 12;
                        break;
                    case ADObjectCategory.NTDS:
                        indexToReturn = 9;
                        break;
                    case ADObjectCategory.Folder:
                        indexToReturn = 6;
                        break;
                    case ADObjectCategory.FolderReplication:
                        indexToReturn = 6;
                        break;
                    case ADObjectCategory.Query:
                        indexToReturn = 1;
                        break;
                    default:
                        indexToReturn = 6; // objectClass folder
                        break;
                }
            }
            else
            {
                // Wait icons occupy indexes 21 to 38, and unknown categories fall back to 26
                // (FolderWait16.png) instead of 6.
                switch (category)
                {

                    case ADObjectCategory.OrganizationalUnit:
                        indexToReturn = 21;
                        break;
                    case ADObjectCategory.Computer:
                        indexToReturn = 23;
                        break;
                    case ADObjectCategory.Person:
                        indexToReturn = 37;
                        break;
                    case ADObjectCategory.Group:
                        indexToReturn = 27;
                        break;
                    case ADObjectCategory.GlobalGroup:
                        indexToReturn = 27;
                        break;
                    case ADObjectCategory.TrustedDomain:
                        indexToReturn = 24;
                        break;
                    case ADObjectCategory.Domain:
                        indexToReturn = 24;
                        break;
                    case ADObjectCategory.Container:
                        indexToReturn = 26;
                        break;
                    case ADObjectCategory.Server:
                        indexToReturn = 33;
                        break;
                    case ADObjectCategory.DomainController:
                        indexToReturn = 32;
                        break;
                    case ADObjectCategory.Other:
                        indexToReturn = 26;
                        break;
                    case ADObjectCategory.PrintQueue:
                        indexToReturn = 30;
                        break;
                    case ADObjectCategory.LocalGroup:
                        indexToReturn = 27;
                        break;
                    case ADObjectCategory.PersonDisabled:
                        indexToReturn = 37;
                        break;
                    case ADObjectCategory.ComputerDisabled:
                        indexToReturn = 23;
                        break;
                    case ADObjectCategory.ServerDisabled:
                        indexToReturn = 33;
                        break;
                    case ADObjectCategory.DomainControllerDisabled:
                        indexToReturn = 32;
                        break;
                    case ADObjectCategory.Site:
                        indexToReturn = 35;
                        break;
                    case ADObjectCategory.Sites:
                        indexToReturn = 34;
                        break;
                    case ADObjectCategory.Subnet:
                        indexToReturn = 36;
                        break;
                    case ADObjectCategory.Policy:
                        indexToReturn = 29;
                        break;
                    case ADObjectCategory.RPC:
                        indexToReturn = 31;
                        break;
                    case ADObjectCategory.NTDS:
                        indexToReturn = 28;
                        break;
                    case ADObjectCategory.Folder:
                        indexToReturn = 26;
                        break;
                    case ADObjectCategory.FolderReplication:
                        indexToReturn = 25;
                        break;
                    case ADObjectCategory.Query:
                        indexToReturn = 38;
                        break;
                    default:
                        indexToReturn = 26; // objectClass folder
                        break;
                }
            }
            return indexToReturn;
        }
        /// <summary>
        /// Empty, but InitializeComponent subscribes it to NodeMouseClick, so it must stay for the
        /// designer code to compile.
        /// </summary>
        private void treeView1_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
        }

        /// <summary>
        /// Only nodes that have not been loaded get a wait icon; the root and nodes already loaded
        /// keep their icons. Invalidate followed by Update repaints immediately, before AfterSelect
        /// starts the load.
        /// </summary>
        private void treeView1_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
            ADNode node = (ADNode)e.Node.Tag;
            if (node.IsEnumerated)
            {
                return;
            }

            int indx = GetImageIndexForObjectCategory(node.ObjectCategory, true);
            e.Node.ImageIndex = indx;
            e.Node.SelectedImageIndex = indx;
            treeView1.Invalidate(e.Node.Bounds);
            treeView1.Update();
        }

        /// <summary>
        /// IsEnumerated is set before the task starts, so selecting the same node again does not
        /// start a second load. A cancelled or failed load sets it back to false, so the next
        /// selection retries.
        /// </summary>
        private void treeView1_AfterSelect(object sender, TreeViewEventArgs e)
        {
            var currentNode = (ADNode)e.Node.Tag;
            if (!currentNode.IsEnumerated)
            {
                currentNode.IsEnumerated = true;
                Task.Factory.StartNew(() => AddNodesThreaded(e.Node), token);
            }
            // Raised on every selection, before any background load has finished, so handlers may
            // see a node whose children are not there yet.
            OnSelectedPathChanged(new SelectedPathChangedEventArgs(currentNode.ADPath, e.Node));
        }

        private void OnSelectedPathChanged(SelectedPathChangedEventArgs args)
        {
            if (SelectedPathChanged != null)
            {
                SelectedPathChanged(this, args);
            }
        }
        private void OnRootChanged(RootChangedEventArgs args)
        {
            if (RootChanged != null)
            {
                RootChanged(this, args);
            }
        }
        /// <summary>
        /// Builds the request from rightClickNode, which treeView1_MouseUp sets, plus ADProvider's
        /// static credentials, so it relies on a right-click having happened before the menu item
        /// was chosen.
        /// </summary>
        private void OnSearchRequested(ADObjectCategory objectCategory)
        {
            if (SearchRequested != null)
            {
                SearchRequested(this, new SearchRequestedEventArgs(rightClickNode.Text, ((ADNode)rightClickNode.Tag).ADPath, ADProvider.UserName, ADProvider.Password, objectCategory ));
            }
        }
        /// <summary>
        /// Set on each right mouse-up, and set to null when the click misses every node; menus are
        /// only shown after a hit, so the menu commands find it filled.
        /// </summary>
        TreeNode rightClickNode;

        private void treeView1_MouseUp(object sender, MouseEventArgs e)
        {
            // A right-click also selects the node under the pointer, which runs BeforeSelect and
            // AfterSelect and can start a load like any other selection.
            if (e.Button == System.Windows.Forms.MouseButtons.Right)
            {
                // Get the tree node at the point where the user right clicked and store it for later
                rightClickNode = null;
                System.Drawing.Point p = new System.Drawing.Point(e.X, e.Y);
                TreeNode nodeAtPoint = this.treeView1.GetNodeAt(p);
                if (nodeAtPoint != null)
                {
                    rightClickNode = nodeAtPoint;
                    treeView1.SelectedNode = nodeAtPoint;
                    // The root opens the connection menu; every other node opens the item menu.
                    if (nodeAtPoint == treeView1.Nodes[0])
                    {
                        contextMenuStrip1.Show(this.treeView1, p);
                    }
                    else
                    {
                        // Count and Search apply to a location, so they are shown only when
                        // Utils.IsContainer accepts the node's category; the visibility is reset
                        // on every right-click.
                        countToolStripMenuItem.Visible = Utils.IsContainer(((ADNode)nodeAtPoint.Tag).ObjectCategory);
                        searchToolStripMenuItem.Visible = Utils.IsContainer(((ADNode)nodeAtPoint.Tag).ObjectCategory);
                        menuTreeItems.Show(this.treeView1, p);
                    }
                    if (treeView1.SelectedNode != null && treeView1.SelectedNode != nodeAtPoint)
                    {
                        treeView1.SelectedNode = nodeAtPoint;
                    }
                }
            }
        }

        /// <summary>
        /// Appends the forest's domain names below the separator the first time the root menu
        /// opens; the addedDomains flag keeps later openings from adding them again.
        /// </summary>
        private void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            if (!addedDomains )
            {
                foreach(string domainName in Domains)
                {
                    contextMenuStrip1.Items.Add(domainName);
                }
                addedDomains = true;
            }
           
        }
        /// <summary>
        /// Stays false until the first opening of the root menu has added the domain items.
        /// </summary>
        bool addedDomains;

        /// <summary>
        /// Empty, but subscribed to MouseDown in InitializeComponent.
        /// </summary>
        private void treeView1_MouseDown(object sender, MouseEventArgs e)
        {
           
        }

        private void contextMenuStrip1_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            // Matched by the start of the item's text, ignoring case, rather than by the item
            // itself.
            if (e.ClickedItem.Text.StartsWith("New Connection", StringComparison.InvariantCultureIgnoreCase))
            {
                frmNewConnection frmNew = new frmNewConnection();
                if (frmNew.ShowDialog() == DialogResult.OK)
                {
                    // New credentials are stored only when a user name was entered; otherwise the
                    // previous ones, in both this control and ADProvider, remain in use.
                    if (!string.IsNullOrEmpty(frmNew.UserName))
                    {
                        this.UserName = frmNew.UserName;
                        this.Password = frmNew.Password;
                        ADProvider.UserName = frmNew.UserName;
                        ADProvider.Password = frmNew.Password;
                    }
                    // The dialog's SelectedPath is passed as the domain name to rebuild the tree.
                    EnumerateObjectsForDomain(frmNew.SelectedPath);
                    frmNew.Close();
                }
                // Runs whether the dialog was confirmed or cancelled.
                frmNew.Dispose();
            }
            else
            {
                // Any other item counts only if its text is a known domain name; anything else,
                // such as the separator, does nothing.
                if (Domains.Contains(e.ClickedItem.Text))
                {
                    EnumerateObjectsForDomain(e.ClickedItem.Text);
                    return;
                }

            }
        }

        /// <summary>
        /// All three menu handlers dispatch on the clicked item's Name through MenuItemClicked.
        /// </summary>
        private void countToolStripMenuItem_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// This also fires for the parent items Search for and Show Count, whose names reach
        /// MenuItemClicked's default case.
        /// </summary>
        private void menuTreeItems_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            MenuItemClicked(e.ClickedItem.Name);
        }

        /// <summary>
        /// Dispatches on the designer Name of the item, so renaming an item in the designer
        /// silently turns it into a no-op. Items of Show Count start with "count" and items of
        /// Search for with "search". Parent items such as searchToolStripMenuItem fall through to
        /// default.
        /// </summary>
        private void MenuItemClicked(string itemName)
        {
            switch (itemName)
            {
                case "copyToolStripMenuItem":
                    // Copies the node's display text; for the root this is the "Root (...)" label,
                    // not the domain name.
                    Clipboard.SetDataObject(rightClickNode.Text);
                    break;
                case "copyLDAPPathToolStripMenuItem":
                    Clipboard.SetDataObject(((ADNode)rightClickNode.Tag).ADPath);
                    break;
                case "propertiesToolStripMenuItem":
                    ShowProperties(((ADNode)rightClickNode.Tag).ADPath);
                    break;
                case "countUsersToolStripMenuItem":
                    // Count items close the item menu before starting their background count; the
                    // copy and properties items do not.
                    menuTreeItems.Close();
                    ShowCount(ADObjectCategory.User, rightClickNode.Text);
                    break;
                case "countGroupsToolStripMenuItem":
                    menuTreeItems.Close();
                    ShowCount(ADObjectCategory.Group, rightClickNode.Text);
                    break;
                case "countComputersToolStripMenuItem":
                    menuTreeItems.Close();
                    ShowCount(ADObjectCategory.Computer, rightClickNode.Text);
                    break;
                case "countServersToolStripMenuItem":
                    menuTreeItems.Close();
                    ShowCount(ADObjectCategory.Server, rightClickNode.Text);
                    break;
                case "countPrintersToolStripMenuItem":
                    menuTreeItems.Close();
                    ShowCount(ADObjectCategory.PrintQueue, rightClickNode.Text);
                    break;
                case "searchUsersToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.User);
                    break;
                case "searchComputersToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.Computer);
                    break;
                case "searchGroupsToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.Group);
                    break;
                case "searchOrganizationalUnitsToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.OrganizationalUnit);
                    break;
                case "searchPrintersToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.PrintQueue);
                    break;
                case "searchSitesToolStripMenuItem":
                    OnSearchRequested(ADObjectCategory.Site);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Opens a new modeless properties window on each call; nothing keeps track of it
        /// afterwards.
        /// </summary>
        private void ShowProperties(string adPath)
        {
            frmProperties frmProps = new frmProperties(adPath);
            frmProps.Show();
        }

        /// <summary>
        /// Counts on a thread-pool task and shows the result on the UI thread through
        /// InvokeIfRequired. locationName is captured at click time, but the path comes from
        /// rightClickNode when the task runs, so a right-click in between changes the path that is
        /// counted. For example, 1234 users in "Sales" shows "1,234 User(s) in Sales", with
        /// separators that depend on the current culture.
        /// </summary>
        private void ShowCount(ADObjectCategory aDObjectCategory, string locationName)
        {
            Task.Factory.StartNew(() =>
            {
                try
                {
                    int cnt = ADProvider.GetCountOfItemsFromPath(((ADNode)rightClickNode.Tag).ADPath, aDObjectCategory);
                    this.InvokeIfRequired(c =>
                    {
                        MessageBox.Show(string.Format("{0:n0} {1}(s) in {2}", cnt, aDObjectCategory.ToString(), locationName));
                    });
                }
                catch (Exception ex)
                {
                    // Failures are reported in a message box and are not rethrown, so the task
                    // never ends faulted.
                    this.InvokeIfRequired(c => MessageBox.Show("An error occurred counting Active Directory items: " + ex.Message));
                }
            });
        }

        private void searchToolStripMenuItem_DropDownItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            MenuItemClicked(e.ClickedItem.Name);
        }
    }
}
