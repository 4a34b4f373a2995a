namespace Belreria.RemoteInstall
{
    partial class frmEditor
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnSave = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.lblActionName = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this.tcActionEditors = new CommonUtils.TabControlNoHeader();
            this.ExecuteProgram = new System.Windows.Forms.TabPage();
            this.infoLabel3 = new CommonUtils.InfoLabel();
            this.ddTimeoutType = new System.Windows.Forms.ComboBox();
            this.txtTimeout = new System.Windows.Forms.NumericUpDown();
            this.txtCommandLineOptions = new System.Windows.Forms.TextBox();
            this.lblRecent = new System.Windows.Forms.Label();
            this.infoLabel2 = new CommonUtils.InfoLabel();
            this.txtInstallFile = new System.Windows.Forms.TextBox();
            this.infoLabel1 = new CommonUtils.InfoLabel();
            this.CopyFiles = new System.Windows.Forms.TabPage();
            this.chkSubfolders = new System.Windows.Forms.CheckBox();
            this.infoItem2 = new CommonUtils.InfoItem();
            this.txtFileName = new System.Windows.Forms.TextBox();
            this.infoLabel6 = new CommonUtils.InfoLabel();
            this.txtDestination = new System.Windows.Forms.TextBox();
            this.txtSource = new System.Windows.Forms.TextBox();
            this.infoLabel5 = new CommonUtils.InfoLabel();
            this.chkOverwrite = new System.Windows.Forms.CheckBox();
            this.infoItem1 = new CommonUtils.InfoItem();
            this.infoLabel4 = new CommonUtils.InfoLabel();
            this.DeleteFiles = new System.Windows.Forms.TabPage();
            this.chkDeleteDirectory = new System.Windows.Forms.CheckBox();
            this.infoItem4 = new CommonUtils.InfoItem();
            this.chkSubfoldersDelete = new System.Windows.Forms.CheckBox();
            this.infoItem3 = new CommonUtils.InfoItem();
            this.txtFileNameDelete = new System.Windows.Forms.TextBox();
            this.infoLabel7 = new CommonUtils.InfoLabel();
            this.Ping = new System.Windows.Forms.TabPage();
            this.txtBytesToSend = new System.Windows.Forms.NumericUpDown();
            this.infoLabel10 = new CommonUtils.InfoLabel();
            this.label1 = new System.Windows.Forms.Label();
            this.txtTimeoutPing = new System.Windows.Forms.NumericUpDown();
            this.infoLabel9 = new CommonUtils.InfoLabel();
            this.Pause = new System.Windows.Forms.TabPage();
            this.label2 = new System.Windows.Forms.Label();
            this.txtPause = new System.Windows.Forms.NumericUpDown();
            this.infoLabel11 = new CommonUtils.InfoLabel();
            this.WaitForComputer = new System.Windows.Forms.TabPage();
            this.label3 = new System.Windows.Forms.Label();
            this.txtMaxWait = new System.Windows.Forms.NumericUpDown();
            this.infoLabel8 = new CommonUtils.InfoLabel();
            this.menuCommandLineOptions = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.btnBrowseCopy = new System.Windows.Forms.Button();
            this.fbd1 = new System.Windows.Forms.FolderBrowserDialog();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel4.SuspendLayout();
            this.tcActionEditors.SuspendLayout();
            this.ExecuteProgram.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTimeout)).BeginInit();
            this.CopyFiles.SuspendLayout();
            this.DeleteFiles.SuspendLayout();
            this.Ping.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtBytesToSend)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTimeoutPing)).BeginInit();
            this.Pause.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtPause)).BeginInit();
            this.WaitForComputer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtMaxWait)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnCancel);
            this.panel1.Controls.Add(this.btnSave);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 218);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(585, 38);
            this.panel1.TabIndex = 1;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(409, 6);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnSave
            // 
            this.btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSave.Location = new System.Drawing.Point(490, 6);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 0;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.panel3);
            this.panel2.Controls.Add(this.lblActionName);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Padding = new System.Windows.Forms.Padding(10, 0, 20, 0);
            this.panel2.Size = new System.Drawing.Size(585, 40);
            this.panel2.TabIndex = 2;
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(102)))), ((int)(((byte)(102)))), ((int)(((byte)(102)))));
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(10, 39);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(555, 1);
            this.panel3.TabIndex = 1;
            // 
            // lblActionName
            // 
            this.lblActionName.AutoSize = true;
            this.lblActionName.Font = new System.Drawing.Font("Arial", 16F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            this.lblActionName.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(223)))), ((int)(((byte)(100)))), ((int)(((byte)(0)))));
            this.lblActionName.Location = new System.Drawing.Point(22, 11);
            this.lblActionName.Name = "lblActionName";
            this.lblActionName.Size = new System.Drawing.Size(98, 18);
            this.lblActionName.TabIndex = 0;
            this.lblActionName.Text = "Action Editor";
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.tcActionEditors);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel4.Location = new System.Drawing.Point(0, 40);
            this.panel4.Name = "panel4";
            this.panel4.Padding = new System.Windows.Forms.Padding(10, 6, 20, 0);
            this.panel4.Size = new System.Drawing.Size(585, 178);
            this.panel4.TabIndex = 3;
            // 
            // tcActionEditors
            // 
            this.tcActionEditors.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
            this.tcActionEditors.Controls.Add(this.ExecuteProgram);
            this.tcActionEditors.Controls.Add(this.CopyFiles);
            this.tcActionEditors.Controls.Add(this.DeleteFiles);
            this.tcActionEditors.Controls.Add(this.Ping);
            this.tcActionEditors.Controls.Add(this.Pause);
            this.tcActionEditors.Controls.Add(this.WaitForComputer);
            this.tcActionEditors.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tcActionEditors.ItemSize = new System.Drawing.Size(70, 23);
            this.tcActionEditors.Location = new System.Drawing.Point(10, 6);
            this.tcActionEditors.Name = "tcActionEditors";
            this.tcActionEditors.SelectedIndex = 0;
            this.tcActionEditors.Size = new System.Drawing.Size(555, 172);
            this.tcActionEditors.SizeMode = System.Windows.Forms.TabSizeMode.Fixed;
            this.tcActionEditors.TabIndex = 0;
            // 
            // ExecuteProgram
            // 
            this.ExecuteProgram.BackColor = System.Drawing.Color.White;
            this.ExecuteProgram.Controls.Add(this.infoLabel3);
            this.ExecuteProgram.Controls.Add(this.ddTimeoutType);
            this.ExecuteProgram.Controls.Add(this.txtTimeout);
            this.ExecuteProgram.Controls.Add(this.txtCommandLineOptions);
            this.ExecuteProgram.Controls.Add(this.lblRecent);
            this.ExecuteProgram.Controls.Add(this.infoLabel2);
            this.ExecuteProgram.Controls.Add(this.txtInstallFile);
            this.ExecuteProgram.Controls.Add(this.infoLabel1);
            this.ExecuteProgram.Location = new System.Drawing.Point(4, 27);
            this.ExecuteProgram.Name = "ExecuteProgram";
            this.ExecuteProgram.Size = new System.Drawing.Size(547, 141);
            this.ExecuteProgram.TabIndex = 0;
            this.ExecuteProgram.Text = "Execute Program";
            // 
            // infoLabel3
            // 
            this.infoLabel3.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel3.LabelText = "Timeout:";
            this.infoLabel3.Location = new System.Drawing.Point(11, 69);
            this.infoLabel3.Margin = new System.Windows.Forms.Padding(8);
            this.infoLabel3.Name = "infoLabel3";
            this.infoLabel3.Size = new System.Drawing.Size(180, 21);
            this.infoLabel3.TabIndex = 23;
            this.infoLabel3.TabStop = false;
            this.infoLabel3.TipText = "The timeout for the program being executed. Leave as zero for no timeout.";
            // 
            // ddTimeoutType
            // 
            this.ddTimeoutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ddTimeoutType.FormattingEnabled = true;
            this.ddTimeoutType.Items.AddRange(new object[] {
            "Minute(s)",
            "Hour(s)"});
            this.ddTimeoutType.Location = new System.Drawing.Point(264, 68);
            this.ddTimeoutType.Name = "ddTimeoutType";
            this.ddTimeoutType.Size = new System.Drawing.Size(121, 23);
            this.ddTimeoutType.TabIndex = 3;
            // 
            // txtTimeout
            // 
            this.txtTimeout.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtTimeout.Location = new System.Drawing.Point(202, 69);
            this.txtTimeout.Maximum = new decimal(new int[] {
            999,
            0,
            0,
            0});
            this.txtTimeout.Name = "txtTimeout";
            this.txtTimeout.Size = new System.Drawing.Size(46, 21);
            this.txtTimeout.TabIndex = 2;
            this.txtTimeout.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // txtCommandLineOptions
            // 
            this.txtCommandLineOptions.Location = new System.Drawing.Point(202, 42);
            this.txtCommandLineOptions.Name = "txtCommandLineOptions";
            this.txtCommandLineOptions.Size = new System.Drawing.Size(265, 21);
            this.txtCommandLineOptions.TabIndex = 1;
            // 
            // lblRecent
            // 
            this.lblRecent.AutoSize = true;
            this.lblRecent.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblRecent.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.lblRecent.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(159)))), ((int)(((byte)(255)))));
            this.lblRecent.Location = new System.Drawing.Point(473, 45);
            this.lblRecent.Name = "lblRecent";
            this.lblRecent.Size = new System.Drawing.Size(41, 15);
            this.lblRecent.TabIndex = 8;
            this.lblRecent.Text = "recent";
            this.lblRecent.Click += new System.EventHandler(this.lblRecent_Click);
            // 
            // infoLabel2
            // 
            this.infoLabel2.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel2.LabelText = "Command Line Options:";
            this.infoLabel2.Location = new System.Drawing.Point(11, 42);
            this.infoLabel2.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel2.Name = "infoLabel2";
            this.infoLabel2.Size = new System.Drawing.Size(192, 21);
            this.infoLabel2.TabIndex = 7;
            this.infoLabel2.TabStop = false;
            this.infoLabel2.TipText = "Switches or arguments to the executable command line. For example /S or /qn for " +
                "silent installation.";
            // 
            // txtInstallFile
            // 
            this.txtInstallFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.txtInstallFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem;
            this.txtInstallFile.Location = new System.Drawing.Point(202, 15);
            this.txtInstallFile.Name = "txtInstallFile";
            this.txtInstallFile.Size = new System.Drawing.Size(312, 21);
            this.txtInstallFile.TabIndex = 0;
            // 
            // infoLabel1
            // 
            this.infoLabel1.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel1.LabelText = "File Path on Target:";
            this.infoLabel1.Location = new System.Drawing.Point(11, 15);
            this.infoLabel1.Margin = new System.Windows.Forms.Padding(6);
            this.infoLabel1.Name = "infoLabel1";
            this.infoLabel1.Size = new System.Drawing.Size(192, 21);
            this.infoLabel1.TabIndex = 5;
            this.infoLabel1.TabStop = false;
            this.infoLabel1.TipText = "The path to the file to execute as it exist on the target computer. For example, " +
                "notepad.exe would most likely exist in C:\\Windows\\System32\\notepad.exe";
            // 
            // CopyFiles
            // 
            this.CopyFiles.BackColor = System.Drawing.Color.White;
            this.CopyFiles.Controls.Add(this.btnBrowseCopy);
            this.CopyFiles.Controls.Add(this.chkSubfolders);
            this.CopyFiles.Controls.Add(this.infoItem2);
            this.CopyFiles.Controls.Add(this.txtFileName);
            this.CopyFiles.Controls.Add(this.infoLabel6);
            this.CopyFiles.Controls.Add(this.txtDestination);
            this.CopyFiles.Controls.Add(this.txtSource);
            this.CopyFiles.Controls.Add(this.infoLabel5);
            this.CopyFiles.Controls.Add(this.chkOverwrite);
            this.CopyFiles.Controls.Add(this.infoItem1);
            this.CopyFiles.Controls.Add(this.infoLabel4);
            this.CopyFiles.Location = new System.Drawing.Point(4, 27);
            this.CopyFiles.Name = "CopyFiles";
            this.CopyFiles.Size = new System.Drawing.Size(547, 141);
            this.CopyFiles.TabIndex = 1;
            this.CopyFiles.Text = "Copy Files";
            // 
            // chkSubfolders
            // 
            this.chkSubfolders.AutoSize = true;
            this.chkSubfolders.Location = new System.Drawing.Point(170, 124);
            this.chkSubfolders.Name = "chkSubfolders";
            this.chkSubfolders.Size = new System.Drawing.Size(129, 19);
            this.chkSubfolders.TabIndex = 4;
            this.chkSubfolders.Text = "Include Subfolders";
            // 
            // infoItem2
            // 
            this.infoItem2.BackColor = System.Drawing.Color.Transparent;
            this.infoItem2.Location = new System.Drawing.Point(11, 126);
            this.infoItem2.Name = "infoItem2";
            this.infoItem2.Size = new System.Drawing.Size(30, 21);
            this.infoItem2.TabIndex = 23;
            this.infoItem2.TabStop = false;
            this.infoItem2.TipText = "Subfolders will be copied when specifying wildcards.";
            // 
            // txtFileName
            // 
            this.txtFileName.Location = new System.Drawing.Point(170, 69);
            this.txtFileName.Name = "txtFileName";
            this.txtFileName.Size = new System.Drawing.Size(238, 21);
            this.txtFileName.TabIndex = 2;
            // 
            // infoLabel6
            // 
            this.infoLabel6.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel6.LabelText = "File Name:";
            this.infoLabel6.Location = new System.Drawing.Point(11, 69);
            this.infoLabel6.Margin = new System.Windows.Forms.Padding(9);
            this.infoLabel6.Name = "infoLabel6";
            this.infoLabel6.Size = new System.Drawing.Size(147, 21);
            this.infoLabel6.TabIndex = 21;
            this.infoLabel6.TabStop = false;
            this.infoLabel6.TipText = "The name of the file to be copied or wildcards that specify a group of files. For" +
                " example, *.* will copy all files in the directory specified.";
            // 
            // txtDestination
            // 
            this.txtDestination.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.txtDestination.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem;
            this.txtDestination.Location = new System.Drawing.Point(170, 42);
            this.txtDestination.Name = "txtDestination";
            this.txtDestination.Size = new System.Drawing.Size(360, 21);
            this.txtDestination.TabIndex = 1;
            // 
            // txtSource
            // 
            this.txtSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.txtSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem;
            this.txtSource.Location = new System.Drawing.Point(170, 15);
            this.txtSource.Name = "txtSource";
            this.txtSource.Size = new System.Drawing.Size(324, 21);
            this.txtSource.TabIndex = 0;
            // 
            // infoLabel5
            // 
            this.infoLabel5.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel5.LabelText = "Source Path:";
            this.infoLabel5.Location = new System.Drawing.Point(11, 15);
            this.infoLabel5.Margin = new System.Windows.Forms.Padding(9);
            this.infoLabel5.Name = "infoLabel5";
            this.infoLabel5.Size = new System.Drawing.Size(148, 21);
            this.infoLabel5.TabIndex = 19;
            this.infoLabel5.TabStop = false;
            this.infoLabel5.TipText = "The source directory accessible from this computer. For example, a local director" +
                "y or a file share.";
            // 
            // chkOverwrite
            // 
            this.chkOverwrite.AutoSize = true;
            this.chkOverwrite.Location = new System.Drawing.Point(170, 99);
            this.chkOverwrite.Name = "chkOverwrite";
            this.chkOverwrite.Size = new System.Drawing.Size(156, 19);
            this.chkOverwrite.TabIndex = 3;
            this.chkOverwrite.Text = "Overwrite existing file(s)";
            this.chkOverwrite.UseVisualStyleBackColor = true;
            // 
            // infoItem1
            // 
            this.infoItem1.BackColor = System.Drawing.Color.Transparent;
            this.infoItem1.Location = new System.Drawing.Point(11, 99);
            this.infoItem1.Name = "infoItem1";
            this.infoItem1.Size = new System.Drawing.Size(26, 21);
            this.infoItem1.TabIndex = 16;
            this.infoItem1.TabStop = false;
            this.infoItem1.TipText = "Existing files will be overwritten";
            // 
            // infoLabel4
            // 
            this.infoLabel4.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel4.LabelText = "Destination Path:";
            this.infoLabel4.Location = new System.Drawing.Point(11, 42);
            this.infoLabel4.Margin = new System.Windows.Forms.Padding(8);
            this.infoLabel4.Name = "infoLabel4";
            this.infoLabel4.Size = new System.Drawing.Size(148, 21);
            this.infoLabel4.TabIndex = 15;
            this.infoLabel4.TabStop = false;
            this.infoLabel4.TipText = "The location on the target computer to which the file should be copied. Exp. C:\\T" +
                "emp.";
            // 
            // DeleteFiles
            // 
            this.DeleteFiles.BackColor = System.Drawing.Color.White;
            this.DeleteFiles.Controls.Add(this.chkDeleteDirectory);
            this.DeleteFiles.Controls.Add(this.infoItem4);
            this.DeleteFiles.Controls.Add(this.chkSubfoldersDelete);
            this.DeleteFiles.Controls.Add(this.infoItem3);
            this.DeleteFiles.Controls.Add(this.txtFileNameDelete);
            this.DeleteFiles.Controls.Add(this.infoLabel7);
            this.DeleteFiles.Location = new System.Drawing.Point(4, 27);
            this.DeleteFiles.Name = "DeleteFiles";
            this.DeleteFiles.Size = new System.Drawing.Size(547, 141);
            this.DeleteFiles.TabIndex = 2;
            this.DeleteFiles.Text = "Delete Files";
            // 
            // chkDeleteDirectory
            // 
            this.chkDeleteDirectory.AutoSize = true;
            this.chkDeleteDirectory.Location = new System.Drawing.Point(168, 80);
            this.chkDeleteDirectory.Name = "chkDeleteDirectory";
            this.chkDeleteDirectory.Size = new System.Drawing.Size(176, 19);
            this.chkDeleteDirectory.TabIndex = 30;
            this.chkDeleteDirectory.Text = "Delete Containing Directory";
            // 
            // infoItem4
            // 
            this.infoItem4.BackColor = System.Drawing.Color.Transparent;
            this.infoItem4.Location = new System.Drawing.Point(11, 80);
            this.infoItem4.Name = "infoItem4";
            this.infoItem4.Size = new System.Drawing.Size(41, 21);
            this.infoItem4.TabIndex = 31;
            this.infoItem4.TabStop = false;
            this.infoItem4.TipText = "Delete the directory which contains the file specified.";
            // 
            // chkSubfoldersDelete
            // 
            this.chkSubfoldersDelete.AutoSize = true;
            this.chkSubfoldersDelete.Location = new System.Drawing.Point(168, 55);
            this.chkSubfoldersDelete.Name = "chkSubfoldersDelete";
            this.chkSubfoldersDelete.Size = new System.Drawing.Size(129, 19);
            this.chkSubfoldersDelete.TabIndex = 26;
            this.chkSubfoldersDelete.Text = "Include Subfolders";
            // 
            // infoItem3
            // 
            this.infoItem3.BackColor = System.Drawing.Color.Transparent;
            this.infoItem3.Location = new System.Drawing.Point(11, 55);
            this.infoItem3.Name = "infoItem3";
            this.infoItem3.Size = new System.Drawing.Size(35, 21);
            this.infoItem3.TabIndex = 29;
            this.infoItem3.TabStop = false;
            this.infoItem3.TipText = "Subfolders will be deleted when specifying wildcards.";
            // 
            // txtFileNameDelete
            // 
            this.txtFileNameDelete.Location = new System.Drawing.Point(168, 28);
            this.txtFileNameDelete.Name = "txtFileNameDelete";
            this.txtFileNameDelete.Size = new System.Drawing.Size(238, 21);
            this.txtFileNameDelete.TabIndex = 25;
            // 
            // infoLabel7
            // 
            this.infoLabel7.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel7.LabelText = "File Name:";
            this.infoLabel7.Location = new System.Drawing.Point(11, 28);
            this.infoLabel7.Margin = new System.Windows.Forms.Padding(10);
            this.infoLabel7.Name = "infoLabel7";
            this.infoLabel7.Size = new System.Drawing.Size(171, 21);
            this.infoLabel7.TabIndex = 28;
            this.infoLabel7.TabStop = false;
            this.infoLabel7.TipText = "The name of the file to be deleted or wildcards that specify a group of files. Fo" +
                "r example, *.* will delete all files in the directory specified.";
            // 
            // Ping
            // 
            this.Ping.BackColor = System.Drawing.Color.White;
            this.Ping.Controls.Add(this.txtBytesToSend);
            this.Ping.Controls.Add(this.infoLabel10);
            this.Ping.Controls.Add(this.label1);
            this.Ping.Controls.Add(this.txtTimeoutPing);
            this.Ping.Controls.Add(this.infoLabel9);
            this.Ping.Location = new System.Drawing.Point(4, 27);
            this.Ping.Name = "Ping";
            this.Ping.Size = new System.Drawing.Size(547, 141);
            this.Ping.TabIndex = 6;
            this.Ping.Text = "Ping";
            // 
            // txtBytesToSend
            // 
            this.txtBytesToSend.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtBytesToSend.Location = new System.Drawing.Point(208, 49);
            this.txtBytesToSend.Maximum = new decimal(new int[] {
            320,
            0,
            0,
            0});
            this.txtBytesToSend.Minimum = new decimal(new int[] {
            2,
            0,
            0,
            0});
            this.txtBytesToSend.Name = "txtBytesToSend";
            this.txtBytesToSend.Size = new System.Drawing.Size(82, 21);
            this.txtBytesToSend.TabIndex = 27;
            this.txtBytesToSend.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtBytesToSend.Value = new decimal(new int[] {
            32,
            0,
            0,
            0});
            // 
            // infoLabel10
            // 
            this.infoLabel10.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel10.LabelText = "Bytes to Send:";
            this.infoLabel10.Location = new System.Drawing.Point(24, 49);
            this.infoLabel10.Margin = new System.Windows.Forms.Padding(10);
            this.infoLabel10.Name = "infoLabel10";
            this.infoLabel10.Size = new System.Drawing.Size(171, 21);
            this.infoLabel10.TabIndex = 28;
            this.infoLabel10.TabStop = false;
            this.infoLabel10.TipText = "The number of bytes to send in a ping response. A typical ping sends 32 bytes.";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(295, 17);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(181, 15);
            this.label1.TabIndex = 26;
            this.label1.Text = "milliseconds (1000 = 1 second)";
            // 
            // txtTimeoutPing
            // 
            this.txtTimeoutPing.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtTimeoutPing.Location = new System.Drawing.Point(207, 15);
            this.txtTimeoutPing.Maximum = new decimal(new int[] {
            9999,
            0,
            0,
            0});
            this.txtTimeoutPing.Name = "txtTimeoutPing";
            this.txtTimeoutPing.Size = new System.Drawing.Size(82, 21);
            this.txtTimeoutPing.TabIndex = 24;
            this.txtTimeoutPing.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtTimeoutPing.Value = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            // 
            // infoLabel9
            // 
            this.infoLabel9.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel9.LabelText = "Timeout:";
            this.infoLabel9.Location = new System.Drawing.Point(24, 15);
            this.infoLabel9.Margin = new System.Windows.Forms.Padding(9);
            this.infoLabel9.Name = "infoLabel9";
            this.infoLabel9.Size = new System.Drawing.Size(171, 21);
            this.infoLabel9.TabIndex = 25;
            this.infoLabel9.TabStop = false;
            this.infoLabel9.TipText = "The timeout for the ping before it considers the connection unsuccessful.";
            // 
            // Pause
            // 
            this.Pause.BackColor = System.Drawing.Color.White;
            this.Pause.Controls.Add(this.label2);
            this.Pause.Controls.Add(this.txtPause);
            this.Pause.Controls.Add(this.infoLabel11);
            this.Pause.Location = new System.Drawing.Point(4, 27);
            this.Pause.Name = "Pause";
            this.Pause.Size = new System.Drawing.Size(547, 141);
            this.Pause.TabIndex = 7;
            this.Pause.Text = "Pause";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(269, 51);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(55, 15);
            this.label2.TabIndex = 29;
            this.label2.Text = "seconds";
            // 
            // txtPause
            // 
            this.txtPause.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtPause.Location = new System.Drawing.Point(181, 49);
            this.txtPause.Maximum = new decimal(new int[] {
            999,
            0,
            0,
            0});
            this.txtPause.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.txtPause.Name = "txtPause";
            this.txtPause.Size = new System.Drawing.Size(82, 21);
            this.txtPause.TabIndex = 27;
            this.txtPause.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtPause.Value = new decimal(new int[] {
            30,
            0,
            0,
            0});
            // 
            // infoLabel11
            // 
            this.infoLabel11.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel11.LabelText = "Pause Duration:";
            this.infoLabel11.Location = new System.Drawing.Point(11, 49);
            this.infoLabel11.Margin = new System.Windows.Forms.Padding(10);
            this.infoLabel11.Name = "infoLabel11";
            this.infoLabel11.Size = new System.Drawing.Size(157, 21);
            this.infoLabel11.TabIndex = 28;
            this.infoLabel11.TabStop = false;
            this.infoLabel11.TipText = "The timeout for the ping before it considers the connection unsuccessful.";
            // 
            // WaitForComputer
            // 
            this.WaitForComputer.BackColor = System.Drawing.Color.White;
            this.WaitForComputer.Controls.Add(this.label3);
            this.WaitForComputer.Controls.Add(this.txtMaxWait);
            this.WaitForComputer.Controls.Add(this.infoLabel8);
            this.WaitForComputer.Location = new System.Drawing.Point(4, 27);
            this.WaitForComputer.Name = "WaitForComputer";
            this.WaitForComputer.Size = new System.Drawing.Size(547, 141);
            this.WaitForComputer.TabIndex = 8;
            this.WaitForComputer.Text = "Wait for Computer";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(288, 52);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(52, 15);
            this.label3.TabIndex = 32;
            this.label3.Text = "minutes";
            // 
            // txtMaxWait
            // 
            this.txtMaxWait.Increment = new decimal(new int[] {
            5,
            0,
            0,
            0});
            this.txtMaxWait.Location = new System.Drawing.Point(221, 50);
            this.txtMaxWait.Maximum = new decimal(new int[] {
            99,
            0,
            0,
            0});
            this.txtMaxWait.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
            this.txtMaxWait.Name = "txtMaxWait";
            this.txtMaxWait.Size = new System.Drawing.Size(61, 21);
            this.txtMaxWait.TabIndex = 30;
            this.txtMaxWait.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.txtMaxWait.Value = new decimal(new int[] {
            30,
            0,
            0,
            0});
            // 
            // infoLabel8
            // 
            this.infoLabel8.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel8.LabelText = "Maximum Wait Time:";
            this.infoLabel8.Location = new System.Drawing.Point(12, 50);
            this.infoLabel8.Margin = new System.Windows.Forms.Padding(12);
            this.infoLabel8.Name = "infoLabel8";
            this.infoLabel8.Size = new System.Drawing.Size(183, 21);
            this.infoLabel8.TabIndex = 31;
            this.infoLabel8.TabStop = false;
            this.infoLabel8.TipText = "The maximum amount of time to wait before stopping the online check.";
            // 
            // menuCommandLineOptions
            // 
            this.menuCommandLineOptions.Name = "contextMenuStrip1";
            this.menuCommandLineOptions.ItemClicked += new System.Windows.Forms.ToolStripItemClickedEventHandler(this.menuCommandLineOptions_ItemClicked);
            this.menuCommandLineOptions.Size = new System.Drawing.Size(61, 4);
            // 
            // btnBrowseCopy
            // 
            this.btnBrowseCopy.Location = new System.Drawing.Point(501, 15);
            this.btnBrowseCopy.Name = "btnBrowseCopy";
            this.btnBrowseCopy.Size = new System.Drawing.Size(29, 23);
            this.btnBrowseCopy.TabIndex = 24;
            this.btnBrowseCopy.Text = "...";
            this.btnBrowseCopy.UseVisualStyleBackColor = true;
            this.btnBrowseCopy.Click += new System.EventHandler(this.btnBrowseCopy_Click);
            // 
            // frmEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(585, 256);
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmEditor";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Action Editor";
            this.panel1.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.tcActionEditors.ResumeLayout(false);
            this.ExecuteProgram.ResumeLayout(false);
            this.ExecuteProgram.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtTimeout)).EndInit();
            this.CopyFiles.ResumeLayout(false);
            this.CopyFiles.PerformLayout();
            this.DeleteFiles.ResumeLayout(false);
            this.DeleteFiles.PerformLayout();
            this.Ping.ResumeLayout(false);
            this.Ping.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtBytesToSend)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtTimeoutPing)).EndInit();
            this.Pause.ResumeLayout(false);
            this.Pause.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtPause)).EndInit();
            this.WaitForComputer.ResumeLayout(false);
            this.WaitForComputer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtMaxWait)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private CommonUtils.TabControlNoHeader tcActionEditors;
        private System.Windows.Forms.TabPage ExecuteProgram;
        private System.Windows.Forms.TabPage CopyFiles;
        private System.Windows.Forms.TabPage DeleteFiles;
        private System.Windows.Forms.TabPage Ping;
        private System.Windows.Forms.TabPage Pause;
        private System.Windows.Forms.TabPage WaitForComputer;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.TextBox txtCommandLineOptions;
        private System.Windows.Forms.Label lblRecent;
        private CommonUtils.InfoLabel infoLabel2;
        private System.Windows.Forms.TextBox txtInstallFile;
        private CommonUtils.InfoLabel infoLabel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.Label lblActionName;
        private System.Windows.Forms.Panel panel4;
        private CommonUtils.InfoLabel infoLabel3;
        private System.Windows.Forms.ComboBox ddTimeoutType;
        private System.Windows.Forms.NumericUpDown txtTimeout;
        private System.Windows.Forms.ContextMenuStrip menuCommandLineOptions;
        private System.Windows.Forms.CheckBox chkSubfolders;
        private CommonUtils.InfoItem infoItem2;
        private System.Windows.Forms.TextBox txtFileName;
        private CommonUtils.InfoLabel infoLabel6;
        private System.Windows.Forms.TextBox txtDestination;
        private System.Windows.Forms.TextBox txtSource;
        private CommonUtils.InfoLabel infoLabel5;
        private System.Windows.Forms.CheckBox chkOverwrite;
        private CommonUtils.InfoItem infoItem1;
        private CommonUtils.InfoLabel infoLabel4;
        private System.Windows.Forms.CheckBox chkSubfoldersDelete;
        private CommonUtils.InfoItem infoItem3;
        private System.Windows.Forms.TextBox txtFileNameDelete;
        private CommonUtils.InfoLabel infoLabel7;
        private System.Windows.Forms.NumericUpDown txtTimeoutPing;
        private CommonUtils.InfoLabel infoLabel9;
        private System.Windows.Forms.NumericUpDown txtBytesToSend;
        private CommonUtils.InfoLabel infoLabel10;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.NumericUpDown txtPause;
        private CommonUtils.InfoLabel infoLabel11;
        private System.Windows.Forms.CheckBox chkDeleteDirectory;
        private CommonUtils.InfoItem infoItem4;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.NumericUpDown txtMaxWait;
        private CommonUtils.InfoLabel infoLabel8;
        private System.Windows.Forms.Button btnBrowseCopy;
        private System.Windows.Forms.FolderBrowserDialog fbd1;
    }
}
