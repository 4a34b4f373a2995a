namespace ActiveDirectory
{
    partial class ADTreeControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ADTreeControl));
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.treeView1 = new System.Windows.Forms.TreeView();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.newConnectionToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.menuTreeItems = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.copyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyLDAPPathToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchUsersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchComputersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchGroupsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchOrganizationalUnitsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchPrintersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.searchSitesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.countToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.countUsersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.countGroupsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.countComputersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.countServersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.countPrintersToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.propertiesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.contextMenuStrip1.SuspendLayout();
            this.menuTreeItems.SuspendLayout();
            this.SuspendLayout();
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "ADFolder16.png");
            this.imageList1.Images.SetKeyName(1, "ADQuery16.png");
            this.imageList1.Images.SetKeyName(2, "ADRoot16.png");
            this.imageList1.Images.SetKeyName(3, "Computer16.png");
            this.imageList1.Images.SetKeyName(4, "ComputerDisabled16.png");
            this.imageList1.Images.SetKeyName(5, "Domain16.png");
            this.imageList1.Images.SetKeyName(6, "Folder16.png");
            this.imageList1.Images.SetKeyName(7, "FolderReplication16.png");
            this.imageList1.Images.SetKeyName(8, "Group16.png");
            this.imageList1.Images.SetKeyName(9, "NTDS16.png");
            this.imageList1.Images.SetKeyName(10, "Policy16.png");
            this.imageList1.Images.SetKeyName(11, "Printer16.png");
            this.imageList1.Images.SetKeyName(12, "RPC16.png");
            this.imageList1.Images.SetKeyName(13, "Server16.png");
            this.imageList1.Images.SetKeyName(14, "ServerDC16.png");
            this.imageList1.Images.SetKeyName(15, "ServerDisabled16.png");
            this.imageList1.Images.SetKeyName(16, "Site16.png");
            this.imageList1.Images.SetKeyName(17, "Sites16.png");
            this.imageList1.Images.SetKeyName(18, "Subnet16.png");
            this.imageList1.Images.SetKeyName(19, "User16.png");
            this.imageList1.Images.SetKeyName(20, "UserDisabled16.png");
            this.imageList1.Images.SetKeyName(21, "ADFolderWait16.png");
            this.imageList1.Images.SetKeyName(22, "ADRootWait16.png");
            this.imageList1.Images.SetKeyName(23, "ComputerWait16.png");
            this.imageList1.Images.SetKeyName(24, "DomainWait16.png");
            this.imageList1.Images.SetKeyName(25, "FolderReplicationWait16.png");
            this.imageList1.Images.SetKeyName(26, "FolderWait16.png");
            this.imageList1.Images.SetKeyName(27, "GroupWait16.png");
            this.imageList1.Images.SetKeyName(28, "NTDSWait16.png");
            this.imageList1.Images.SetKeyName(29, "PolicyWait16.png");
            this.imageList1.Images.SetKeyName(30, "PrinterWait16.png");
            this.imageList1.Images.SetKeyName(31, "RPCWait16.png");
            this.imageList1.Images.SetKeyName(32, "ServerDCWait16.png");
            this.imageList1.Images.SetKeyName(33, "ServerWait16.png");
            this.imageList1.Images.SetKeyName(34, "SitesWait16.png");
            this.imageList1.Images.SetKeyName(35, "SiteWait16.png");
            this.imageList1.Images.SetKeyName(36, "SubnetWait16.png");
            this.imageList1.Images.SetKeyName(37, "UserWait16.png");
            this.imageList1.Images.SetKeyName(38, "ADQueryWait16.png");
            // 
            // treeView1
            // 
            this.treeView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeView1.ImageIndex = 0;
            this.treeView1.ImageList = this.imageList1;
            this.treeView1.Location = new System.Drawing.Point(0, 0);
            this.treeView1.Name = "treeView1";
            this.treeView1.SelectedImageIndex = 0;
            this.treeView1.Size = new System.Drawing.Size(389, 551);
            this.treeView1.TabIndex = 1;
            this.treeView1.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.treeView1_BeforeSelect);
            this.treeView1.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterSelect);
            this.treeView1.NodeMouseClick += new System.Windows.Forms.TreeNodeMouseClickEventHandler(this.treeView1_NodeMouseClick);
            this.treeView1.MouseDown += new System.Windows.Forms.MouseEventHandler(this.treeView1_MouseDown);
            this.treeView1.MouseUp += new System.Windows.Forms.MouseEventHandler(this.treeView1_MouseUp);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newConnectionToolStripMenuItem,
            this.toolStripSeparator1});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(173, 54);
            this.contextMenuStrip1.Opening += new System.ComponentModel.CancelEventHandler(this.contextMenuStrip1_Opening);
            this.contextMenuStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.contextMenuStrip1_ItemClicked);
            // 
            // newConnectionToolStripMenuItem
            // 
            this.newConnectionToolStripMenuItem.Name = "newConnectionToolStripMenuItem";
            this.newConnectionToolStripMenuItem.Size = new System.Drawing.Size(172, 22);
            this.newConnectionToolStripMenuItem.Text = "New Connection...";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(169, 6);
            // 
            // menuTreeItems
            // 
            this.menuTreeItems.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.copyToolStripMenuItem,
            this.copyLDAPPathToolStripMenuItem,
            this.searchToolStripMenuItem,
            this.toolStripSeparator3,
            this.countToolStripMenuItem,
            this.propertiesToolStripMenuItem});
            this.menuTreeItems.Name = "menuWindowItems";
            this.menuTreeItems.Size = new System.Drawing.Size(162, 120);
            this.menuTreeItems.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.menuTreeItems_ItemClicked);
            // 
            // copyToolStripMenuItem
            // 
            this.copyToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("copyToolStripMenuItem.Image")));
            this.copyToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.copyToolStripMenuItem.Name = "copyToolStripMenuItem";
            this.copyToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.copyToolStripMenuItem.Text = "Copy Name";
            // 
            // copyLDAPPathToolStripMenuItem
            // 
            this.copyLDAPPathToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("copyLDAPPathToolStripMenuItem.Image")));
            this.copyLDAPPathToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.copyLDAPPathToolStripMenuItem.Name = "copyLDAPPathToolStripMenuItem";
            this.copyLDAPPathToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.copyLDAPPathToolStripMenuItem.Text = "Copy LDAP Path";
            // 
            // searchToolStripMenuItem
            // 
            this.searchToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.searchUsersToolStripMenuItem,
            this.searchComputersToolStripMenuItem,
            this.searchGroupsToolStripMenuItem,
            this.searchOrganizationalUnitsToolStripMenuItem,
            this.searchPrintersToolStripMenuItem,
            this.searchSitesToolStripMenuItem});
            this.searchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("searchToolStripMenuItem.Image")));
            this.searchToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.searchToolStripMenuItem.Name = "searchToolStripMenuItem";
            this.searchToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.searchToolStripMenuItem.Text = "Search for";
            this.searchToolStripMenuItem.ToolTipText = "Query Active Directory at this location";
            this.searchToolStripMenuItem.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.searchToolStripMenuItem_DropDownItemClicked);
            // 
            // searchUsersToolStripMenuItem
            // 
            this.searchUsersToolStripMenuItem.Name = "searchUsersToolStripMenuItem";
            this.searchUsersToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchUsersToolStripMenuItem.Text = "Users";
            // 
            // searchComputersToolStripMenuItem
            // 
            this.searchComputersToolStripMenuItem.Name = "searchComputersToolStripMenuItem";
            this.searchComputersToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchComputersToolStripMenuItem.Text = "Computers";
            // 
            // searchGroupsToolStripMenuItem
            // 
            this.searchGroupsToolStripMenuItem.Name = "searchGroupsToolStripMenuItem";
            this.searchGroupsToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchGroupsToolStripMenuItem.Text = "Groups";
            // 
            // searchOrganizationalUnitsToolStripMenuItem
            // 
            this.searchOrganizationalUnitsToolStripMenuItem.Name = "searchOrganizationalUnitsToolStripMenuItem";
            this.searchOrganizationalUnitsToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchOrganizationalUnitsToolStripMenuItem.Text = "Organizational Units";
            // 
            // searchPrintersToolStripMenuItem
            // 
            this.searchPrintersToolStripMenuItem.Name = "searchPrintersToolStripMenuItem";
            this.searchPrintersToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchPrintersToolStripMenuItem.Text = "Printers";
            // 
            // searchSitesToolStripMenuItem
            // 
            this.searchSitesToolStripMenuItem.Name = "searchSitesToolStripMenuItem";
            this.searchSitesToolStripMenuItem.Size = new System.Drawing.Size(181, 22);
            this.searchSitesToolStripMenuItem.Text = "Sites";
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(158, 6);
            // 
            // countToolStripMenuItem
            // 
            this.countToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.countUsersToolStripMenuItem,
            this.countGroupsToolStripMenuItem,
            this.countComputersToolStripMenuItem,
            this.countServersToolStripMenuItem,
            this.countPrintersToolStripMenuItem});
            this.countToolStripMenuItem.Name = "countToolStripMenuItem";
            this.countToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.countToolStripMenuItem.Text = "Show Count";
            this.countToolStripMenuItem.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.countToolStripMenuItem_DropDownItemClicked);
            // 
            // countUsersToolStripMenuItem
            // 
            this.countUsersToolStripMenuItem.Name = "countUsersToolStripMenuItem";
            this.countUsersToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.countUsersToolStripMenuItem.Text = "Users";
            // 
            // countGroupsToolStripMenuItem
            // 
            this.countGroupsToolStripMenuItem.Name = "countGroupsToolStripMenuItem";
            this.countGroupsToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.countGroupsToolStripMenuItem.Text = "Groups";
            // 
            // countComputersToolStripMenuItem
            // 
            this.countComputersToolStripMenuItem.Name = "countComputersToolStripMenuItem";
            this.countComputersToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.countComputersToolStripMenuItem.Text = "Computers";
            this.countComputersToolStripMenuItem.ToolTipText = "Not including Server class systems.";
            // 
            // countServersToolStripMenuItem
            // 
            this.countServersToolStripMenuItem.Name = "countServersToolStripMenuItem";
            this.countServersToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.countServersToolStripMenuItem.Text = "Servers";
            // 
            // countPrintersToolStripMenuItem
            // 
            this.countPrintersToolStripMenuItem.Name = "countPrintersToolStripMenuItem";
            this.countPrintersToolStripMenuItem.Size = new System.Drawing.Size(133, 22);
            this.countPrintersToolStripMenuItem.Text = "Printers";
            // 
            // propertiesToolStripMenuItem
            // 
            this.propertiesToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("propertiesToolStripMenuItem.Image")));
            this.propertiesToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.propertiesToolStripMenuItem.Name = "propertiesToolStripMenuItem";
            this.propertiesToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.propertiesToolStripMenuItem.Text = "Properties";
            // 
            // ADTreeControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.treeView1);
            this.Name = "ADTreeControl";
            this.Size = new System.Drawing.Size(389, 551);
            this.contextMenuStrip1.ResumeLayout(false);
            this.menuTreeItems.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.TreeView treeView1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem newConnectionToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ContextMenuStrip menuTreeItems;
        private System.Windows.Forms.ToolStripMenuItem copyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyLDAPPathToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem countToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countUsersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countGroupsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countComputersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countServersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countPrintersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem propertiesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchUsersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchComputersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchGroupsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchOrganizationalUnitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchPrintersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchSitesToolStripMenuItem;
    }
}
