namespace ActiveDirectory
{
    partial class ADWindowControl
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ADWindowControl));
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.lvADItems = new System.Windows.Forms.ListView();
            this.panel1 = new System.Windows.Forms.Panel();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.btnListView = new System.Windows.Forms.ToolStripButton();
            this.btnDetailsView = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.txtSearch = new System.Windows.Forms.ToolStripTextBox();
            this.toolStripLabel1 = new System.Windows.Forms.ToolStripLabel();
            this.btnRefresh = new System.Windows.Forms.ToolStripButton();
            this.seperatorCancel = new System.Windows.Forms.ToolStripSeparator();
            this.btnCancel = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.btnExport = new System.Windows.Forms.ToolStripButton();
            this.btnPrint = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.btnChooseColumns = new System.Windows.Forms.ToolStripButton();
            this.imgToolbar = new System.Windows.Forms.ImageList(this.components);
            this.lblNoItems = new System.Windows.Forms.Label();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblItemCount = new System.Windows.Forms.ToolStripStatusLabel();
            this.lblPerformingAction = new System.Windows.Forms.ToolStripStatusLabel();
            this.tmrSearcher = new System.Windows.Forms.Timer(this.components);
            this.menuWindowItems = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.copyToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyLDAPPathToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.copyToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
            this.thisCellToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.thisRowToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.thisColumnToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.allItemsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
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
            this.panel1.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.menuWindowItems.SuspendLayout();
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
            // lvADItems
            // 
            this.lvADItems.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lvADItems.Location = new System.Drawing.Point(0, 28);
            this.lvADItems.MultiSelect = false;
            this.lvADItems.Name = "lvADItems";
            this.lvADItems.Size = new System.Drawing.Size(865, 550);
            this.lvADItems.SmallImageList = this.imageList1;
            this.lvADItems.TabIndex = 0;
            this.lvADItems.UseCompatibleStateImageBehavior = false;
            this.lvADItems.View = System.Windows.Forms.View.Details;
            this.lvADItems.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.lvADItems_MouseDoubleClick);
            this.lvADItems.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lvADItems_MouseUp);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.toolStrip1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(865, 28);
            this.panel1.TabIndex = 1;
            // 
            // toolStrip1
            // 
            this.toolStrip1.AutoSize = false;
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.btnListView,
            this.btnDetailsView,
            this.toolStripSeparator1,
            this.txtSearch,
            this.toolStripLabel1,
            this.btnRefresh,
            this.seperatorCancel,
            this.btnCancel,
            this.toolStripSeparator2,
            this.btnExport,
            this.btnPrint,
            this.toolStripSeparator4,
            this.btnChooseColumns});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(865, 28);
            this.toolStrip1.TabIndex = 0;
            this.toolStrip1.Text = "toolStrip1";
            this.toolStrip1.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.toolStrip1_ItemClicked);
            // 
            // btnListView
            // 
            this.btnListView.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnListView.CheckOnClick = true;
            this.btnListView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnListView.Image = ((System.Drawing.Image)(resources.GetObject("btnListView.Image")));
            this.btnListView.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnListView.Name = "btnListView";
            this.btnListView.Size = new System.Drawing.Size(23, 25);
            this.btnListView.Text = "List View";
            // 
            // btnDetailsView
            // 
            this.btnDetailsView.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnDetailsView.CheckOnClick = true;
            this.btnDetailsView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnDetailsView.Image = ((System.Drawing.Image)(resources.GetObject("btnDetailsView.Image")));
            this.btnDetailsView.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnDetailsView.Name = "btnDetailsView";
            this.btnDetailsView.Size = new System.Drawing.Size(23, 25);
            this.btnDetailsView.Text = "Details View";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripSeparator1.Margin = new System.Windows.Forms.Padding(0, 0, 10, 0);
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 28);
            // 
            // txtSearch
            // 
            this.txtSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtSearch.Margin = new System.Windows.Forms.Padding(1, 0, 10, 0);
            this.txtSearch.Name = "txtSearch";
            this.txtSearch.Size = new System.Drawing.Size(150, 28);
            this.txtSearch.ToolTipText = "Enter text to filter on Name";
            // 
            // toolStripLabel1
            // 
            this.toolStripLabel1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.toolStripLabel1.Name = "toolStripLabel1";
            this.toolStripLabel1.Size = new System.Drawing.Size(70, 25);
            this.toolStripLabel1.Text = "Quick Filter:";
            // 
            // btnRefresh
            // 
            this.btnRefresh.Image = ((System.Drawing.Image)(resources.GetObject("btnRefresh.Image")));
            this.btnRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(66, 25);
            this.btnRefresh.Text = "Refresh";
            this.btnRefresh.ToolTipText = "Refresh the items in the view";
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // seperatorCancel
            // 
            this.seperatorCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.seperatorCancel.Margin = new System.Windows.Forms.Padding(0, 0, 10, 0);
            this.seperatorCancel.Name = "seperatorCancel";
            this.seperatorCancel.Size = new System.Drawing.Size(6, 28);
            // 
            // btnCancel
            // 
            this.btnCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.btnCancel.Image = ((System.Drawing.Image)(resources.GetObject("btnCancel.Image")));
            this.btnCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnCancel.Margin = new System.Windows.Forms.Padding(0, 1, 10, 2);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(57, 25);
            this.btnCancel.Text = "Cancel";
            this.btnCancel.ToolTipText = "Cancel the current enumeration of items";
            this.btnCancel.Visible = false;
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 28);
            // 
            // btnExport
            // 
            this.btnExport.Image = ((System.Drawing.Image)(resources.GetObject("btnExport.Image")));
            this.btnExport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.btnExport.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnExport.Name = "btnExport";
            this.btnExport.Size = new System.Drawing.Size(60, 25);
            this.btnExport.Text = "Export";
            this.btnExport.ToolTipText = "Export to CSV format";
            this.btnExport.Click += new System.EventHandler(this.btnExport_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.Image = ((System.Drawing.Image)(resources.GetObject("btnPrint.Image")));
            this.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(52, 25);
            this.btnPrint.Text = "Print";
            this.btnPrint.Visible = false;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(6, 28);
            // 
            // btnChooseColumns
            // 
            this.btnChooseColumns.Image = ((System.Drawing.Image)(resources.GetObject("btnChooseColumns.Image")));
            this.btnChooseColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
            this.btnChooseColumns.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnChooseColumns.Name = "btnChooseColumns";
            this.btnChooseColumns.Size = new System.Drawing.Size(118, 25);
            this.btnChooseColumns.Text = "Choose Columns";
            this.btnChooseColumns.Click += new System.EventHandler(this.btnChooseColumns_Click);
            // 
            // imgToolbar
            // 
            this.imgToolbar.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imgToolbar.ImageStream")));
            this.imgToolbar.TransparentColor = System.Drawing.Color.Transparent;
            this.imgToolbar.Images.SetKeyName(0, "List16.png");
            this.imgToolbar.Images.SetKeyName(1, "Details16.png");
            this.imgToolbar.Images.SetKeyName(2, "SmallIcon16.png");
            this.imgToolbar.Images.SetKeyName(3, "Tile16.png");
            // 
            // lblNoItems
            // 
            this.lblNoItems.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblNoItems.Location = new System.Drawing.Point(3, 59);
            this.lblNoItems.Name = "lblNoItems";
            this.lblNoItems.Size = new System.Drawing.Size(859, 13);
            this.lblNoItems.TabIndex = 2;
            this.lblNoItems.Text = "There are no items to show in this view.";
            this.lblNoItems.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.lblItemCount,
            this.lblPerformingAction});
            this.statusStrip1.Location = new System.Drawing.Point(0, 578);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(865, 22);
            this.statusStrip1.SizingGrip = false;
            this.statusStrip1.TabIndex = 3;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // lblItemCount
            // 
            this.lblItemCount.Name = "lblItemCount";
            this.lblItemCount.Size = new System.Drawing.Size(0, 17);
            // 
            // lblPerformingAction
            // 
            this.lblPerformingAction.Name = "lblPerformingAction";
            this.lblPerformingAction.Size = new System.Drawing.Size(0, 17);
            // 
            // tmrSearcher
            // 
            this.tmrSearcher.Interval = 500;
            // 
            // menuWindowItems
            // 
            this.menuWindowItems.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.copyToolStripMenuItem,
            this.copyLDAPPathToolStripMenuItem,
            this.copyToolStripMenuItem1,
            this.searchToolStripMenuItem,
            this.toolStripSeparator3,
            this.countToolStripMenuItem,
            this.propertiesToolStripMenuItem});
            this.menuWindowItems.Name = "menuWindowItems";
            this.menuWindowItems.Size = new System.Drawing.Size(162, 142);
            this.menuWindowItems.Opening += new System.ComponentModel.CancelEventHandler(this.menuWindowItems_Opening);
            this.menuWindowItems.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.menuWindowItems_ItemClicked);
            // 
            // copyToolStripMenuItem
            // 
            this.copyToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("copyToolStripMenuItem.Image")));
            this.copyToolStripMenuItem.Name = "copyToolStripMenuItem";
            this.copyToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.copyToolStripMenuItem.Text = "Copy Name";
            // 
            // copyLDAPPathToolStripMenuItem
            // 
            this.copyLDAPPathToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("copyLDAPPathToolStripMenuItem.Image")));
            this.copyLDAPPathToolStripMenuItem.Name = "copyLDAPPathToolStripMenuItem";
            this.copyLDAPPathToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.copyLDAPPathToolStripMenuItem.Text = "Copy LDAP Path";
            // 
            // copyToolStripMenuItem1
            // 
            this.copyToolStripMenuItem1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.thisCellToolStripMenuItem,
            this.thisRowToolStripMenuItem,
            this.thisColumnToolStripMenuItem,
            this.allItemsToolStripMenuItem});
            this.copyToolStripMenuItem1.Name = "copyToolStripMenuItem1";
            this.copyToolStripMenuItem1.Size = new System.Drawing.Size(161, 22);
            this.copyToolStripMenuItem1.Text = "Copy";
            this.copyToolStripMenuItem1.DropDownItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.copyToolStripMenuItem1_DropDownItemClicked);
            // 
            // thisCellToolStripMenuItem
            // 
            this.thisCellToolStripMenuItem.Name = "thisCellToolStripMenuItem";
            this.thisCellToolStripMenuItem.Size = new System.Drawing.Size(142, 22);
            this.thisCellToolStripMenuItem.Text = "This Cell";
            // 
            // thisRowToolStripMenuItem
            // 
            this.thisRowToolStripMenuItem.Name = "thisRowToolStripMenuItem";
            this.thisRowToolStripMenuItem.Size = new System.Drawing.Size(142, 22);
            this.thisRowToolStripMenuItem.Text = "This Row";
            // 
            // thisColumnToolStripMenuItem
            // 
            this.thisColumnToolStripMenuItem.Name = "thisColumnToolStripMenuItem";
            this.thisColumnToolStripMenuItem.Size = new System.Drawing.Size(142, 22);
            this.thisColumnToolStripMenuItem.Text = "This Column";
            // 
            // allItemsToolStripMenuItem
            // 
            this.allItemsToolStripMenuItem.Name = "allItemsToolStripMenuItem";
            this.allItemsToolStripMenuItem.Size = new System.Drawing.Size(142, 22);
            this.allItemsToolStripMenuItem.Text = "All Items";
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
            this.propertiesToolStripMenuItem.Name = "propertiesToolStripMenuItem";
            this.propertiesToolStripMenuItem.Size = new System.Drawing.Size(161, 22);
            this.propertiesToolStripMenuItem.Text = "Properties";
            // 
            // ADWindowControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.lblNoItems);
            this.Controls.Add(this.lvADItems);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.statusStrip1);
            this.Name = "ADWindowControl";
            this.Size = new System.Drawing.Size(865, 600);
            this.panel1.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.menuWindowItems.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.ListView lvADItems;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ImageList imgToolbar;
        private System.Windows.Forms.ToolStripButton btnListView;
        private System.Windows.Forms.ToolStripButton btnDetailsView;
        private System.Windows.Forms.Label lblNoItems;
        private System.Windows.Forms.StatusStrip statusStrip1;
        private System.Windows.Forms.ToolStripStatusLabel lblItemCount;
        private System.Windows.Forms.ToolStripButton btnCancel;
        private System.Windows.Forms.ToolStripSeparator seperatorCancel;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripTextBox txtSearch;
        private System.Windows.Forms.ToolStripLabel toolStripLabel1;
        private System.Windows.Forms.Timer tmrSearcher;
        private System.Windows.Forms.ToolStripButton btnRefresh;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton btnExport;
        private System.Windows.Forms.ToolStripButton btnPrint;
        private System.Windows.Forms.ContextMenuStrip menuWindowItems;
        private System.Windows.Forms.ToolStripMenuItem copyToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyLDAPPathToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem propertiesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem copyToolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem allItemsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem thisRowToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem thisColumnToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countUsersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countServersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countComputersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem thisCellToolStripMenuItem;
        private System.Windows.Forms.ToolStripStatusLabel lblPerformingAction;
        private System.Windows.Forms.ToolStripMenuItem countGroupsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchUsersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchComputersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchGroupsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchOrganizationalUnitsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchPrintersToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem searchSitesToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem countPrintersToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
        private System.Windows.Forms.ToolStripButton btnChooseColumns;
    }
}
