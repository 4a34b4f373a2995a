namespace Belreria.RemoteInstall
{
    partial class frmMain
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
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.helpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.registrationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tcSteps = new CommonUtils.TabControlNoHeader();
            this.tpTargets = new System.Windows.Forms.TabPage();
            this.ucTargetSystems1 = new CommonUtils.ucTargetSystems();
            this.tpDeploy = new System.Windows.Forms.TabPage();
            this.radSingleFile = new System.Windows.Forms.RadioButton();
            this.radTaskList = new System.Windows.Forms.RadioButton();
            this.ucSingleFile1 = new Belreria.RemoteInstall.ucSingleFile();
            this.pnlTaskList = new System.Windows.Forms.Panel();
            this.cboActionType = new System.Windows.Forms.ComboBox();
            this.btnAddAction = new System.Windows.Forms.Button();
            this.lstTasks = new System.Windows.Forms.ListBox();
            this.btnEditAction = new System.Windows.Forms.Button();
            this.btnRemoveAction = new System.Windows.Forms.Button();
            this.btnUp = new System.Windows.Forms.Button();
            this.btnDown = new System.Windows.Forms.Button();
            this.tpOptions = new System.Windows.Forms.TabPage();
            this.radLoggedOn = new System.Windows.Forms.RadioButton();
            this.radCredentials = new System.Windows.Forms.RadioButton();
            this.lblUserName = new System.Windows.Forms.Label();
            this.txtUserName = new System.Windows.Forms.TextBox();
            this.lblPassword = new System.Windows.Forms.Label();
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.lblAsync = new System.Windows.Forms.Label();
            this.nudAsync = new System.Windows.Forms.NumericUpDown();
            this.chkSchedule = new System.Windows.Forms.CheckBox();
            this.dtpStart = new System.Windows.Forms.DateTimePicker();
            this.chkTimeout = new System.Windows.Forms.CheckBox();
            this.nudTimeout = new System.Windows.Forms.NumericUpDown();
            this.lblTimeoutMinutes = new System.Windows.Forms.Label();
            this.lblShutdown = new System.Windows.Forms.Label();
            this.cboShutdown = new System.Windows.Forms.ComboBox();
            this.tpReview = new System.Windows.Forms.TabPage();
            this.ucReviewSingle1 = new Belreria.RemoteInstall.ucReviewSingle();
            this.ucReviewTaskList1 = new Belreria.RemoteInstall.ucReviewTaskList();
            this.tpCountdown = new System.Windows.Forms.TabPage();
            this.ucCountdown1 = new Belreria.RemoteInstall.ucCountdown();
            this.tpProgress = new System.Windows.Forms.TabPage();
            this.lblOverall = new System.Windows.Forms.Label();
            this.pbOverall = new System.Windows.Forms.ProgressBar();
            this.btnCancelRun = new System.Windows.Forms.Button();
            this.grdProgress = new System.Windows.Forms.DataGridView();
            this.colTarget = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colStatus = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colAction = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.colProgress = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.pnlButtons = new System.Windows.Forms.Panel();
            this.lblError = new System.Windows.Forms.Label();
            this.btnBack = new System.Windows.Forms.Button();
            this.btnNext = new System.Windows.Forms.Button();
            this.tmrProgress = new System.Windows.Forms.Timer(this.components);
            this.menuStrip1.SuspendLayout();
            this.tcSteps.SuspendLayout();
            this.tpTargets.SuspendLayout();
            this.tpDeploy.SuspendLayout();
            this.pnlTaskList.SuspendLayout();
            this.tpOptions.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudAsync)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudTimeout)).BeginInit();
            this.tpReview.SuspendLayout();
            this.tpCountdown.SuspendLayout();
            this.tpProgress.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdProgress)).BeginInit();
            this.pnlButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.helpToolStripMenuItem});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(784, 24);
            this.menuStrip1.TabIndex = 0;
            // 
            // helpToolStripMenuItem
            // 
            this.helpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.registrationToolStripMenuItem});
            this.helpToolStripMenuItem.Name = "helpToolStripMenuItem";
            this.helpToolStripMenuItem.Text = "&Help";
            // 
            // registrationToolStripMenuItem
            // 
            this.registrationToolStripMenuItem.Name = "registrationToolStripMenuItem";
            this.registrationToolStripMenuItem.Text = "&Registration...";
            this.registrationToolStripMenuItem.Click += new System.EventHandler(this.registrationToolStripMenuItem_Click);
            // 
            // tcSteps
            // 
            this.tcSteps.Controls.Add(this.tpTargets);
            this.tcSteps.Controls.Add(this.tpDeploy);
            this.tcSteps.Controls.Add(this.tpOptions);
            this.tcSteps.Controls.Add(this.tpReview);
            this.tcSteps.Controls.Add(this.tpCountdown);
            this.tcSteps.Controls.Add(this.tpProgress);
            this.tcSteps.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tcSteps.Location = new System.Drawing.Point(0, 24);
            this.tcSteps.Name = "tcSteps";
            this.tcSteps.SelectedIndex = 0;
            this.tcSteps.Size = new System.Drawing.Size(784, 487);
            this.tcSteps.TabIndex = 1;
            // 
            // tpTargets
            // 
            this.tpTargets.Controls.Add(this.ucTargetSystems1);
            this.tpTargets.Name = "tpTargets";
            this.tpTargets.Padding = new System.Windows.Forms.Padding(8);
            this.tpTargets.Text = "Targets";
            // 
            // ucTargetSystems1
            // 
            this.ucTargetSystems1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ucTargetSystems1.Name = "ucTargetSystems1";
            this.ucTargetSystems1.TabIndex = 0;
            // 
            // tpDeploy
            // 
            this.tpDeploy.Controls.Add(this.radSingleFile);
            this.tpDeploy.Controls.Add(this.radTaskList);
            this.tpDeploy.Controls.Add(this.ucSingleFile1);
            this.tpDeploy.Controls.Add(this.pnlTaskList);
            this.tpDeploy.Name = "tpDeploy";
            this.tpDeploy.Text = "What to Deploy";
            // 
            // radSingleFile
            // 
            this.radSingleFile.AutoSize = true;
            this.radSingleFile.Checked = true;
            this.radSingleFile.Location = new System.Drawing.Point(12, 10);
            this.radSingleFile.Name = "radSingleFile";
            this.radSingleFile.TabIndex = 0;
            this.radSingleFile.TabStop = true;
            this.radSingleFile.Text = "A single file";
            this.radSingleFile.CheckedChanged += new System.EventHandler(this.radSingleFile_CheckedChanged);
            // 
            // radTaskList
            // 
            this.radTaskList.AutoSize = true;
            this.radTaskList.Location = new System.Drawing.Point(140, 10);
            this.radTaskList.Name = "radTaskList";
            this.radTaskList.TabIndex = 1;
            this.radTaskList.Text = "A task list";
            // 
            // ucSingleFile1
            // 
            this.ucSingleFile1.Location = new System.Drawing.Point(8, 36);
            this.ucSingleFile1.Name = "ucSingleFile1";
            this.ucSingleFile1.Size = new System.Drawing.Size(702, 422);
            this.ucSingleFile1.TabIndex = 2;
            // 
            // pnlTaskList
            // 
            this.pnlTaskList.Controls.Add(this.cboActionType);
            this.pnlTaskList.Controls.Add(this.btnAddAction);
            this.pnlTaskList.Controls.Add(this.lstTasks);
            this.pnlTaskList.Controls.Add(this.btnEditAction);
            this.pnlTaskList.Controls.Add(this.btnRemoveAction);
            this.pnlTaskList.Controls.Add(this.btnUp);
            this.pnlTaskList.Controls.Add(this.btnDown);
            this.pnlTaskList.Location = new System.Drawing.Point(8, 36);
            this.pnlTaskList.Name = "pnlTaskList";
            this.pnlTaskList.Size = new System.Drawing.Size(702, 422);
            this.pnlTaskList.TabIndex = 3;
            this.pnlTaskList.Visible = false;
            // 
            // cboActionType
            // 
            this.cboActionType.DisplayMember = "Name";
            this.cboActionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboActionType.Location = new System.Drawing.Point(4, 4);
            this.cboActionType.Name = "cboActionType";
            this.cboActionType.Size = new System.Drawing.Size(200, 21);
            this.cboActionType.TabIndex = 0;
            // 
            // btnAddAction
            // 
            this.btnAddAction.Location = new System.Drawing.Point(210, 3);
            this.btnAddAction.Name = "btnAddAction";
            this.btnAddAction.Size = new System.Drawing.Size(75, 23);
            this.btnAddAction.TabIndex = 1;
            this.btnAddAction.Text = "Add";
            this.btnAddAction.Click += new System.EventHandler(this.btnAddAction_Click);
            // 
            // lstTasks
            // 
            this.lstTasks.Location = new System.Drawing.Point(4, 32);
            this.lstTasks.Name = "lstTasks";
            this.lstTasks.Size = new System.Drawing.Size(560, 380);
            this.lstTasks.TabIndex = 2;
            this.lstTasks.DoubleClick += new System.EventHandler(this.btnEditAction_Click);
            // 
            // btnEditAction
            // 
            this.btnEditAction.Location = new System.Drawing.Point(572, 32);
            this.btnEditAction.Name = "btnEditAction";
            this.btnEditAction.Size = new System.Drawing.Size(90, 23);
            this.btnEditAction.TabIndex = 3;
            this.btnEditAction.Text = "Edit...";
            this.btnEditAction.Click += new System.EventHandler(this.btnEditAction_Click);
            // 
            // btnRemoveAction
            // 
            this.btnRemoveAction.Location = new System.Drawing.Point(572, 61);
            this.btnRemoveAction.Name = "btnRemoveAction";
            this.btnRemoveAction.Size = new System.Drawing.Size(90, 23);
            this.btnRemoveAction.TabIndex = 4;
            this.btnRemoveAction.Text = "Remove";
            this.btnRemoveAction.Click += new System.EventHandler(this.btnRemoveAction_Click);
            // 
            // btnUp
            // 
            this.btnUp.Location = new System.Drawing.Point(572, 100);
            this.btnUp.Name = "btnUp";
            this.btnUp.Size = new System.Drawing.Size(90, 23);
            this.btnUp.TabIndex = 5;
            this.btnUp.Text = "Move Up";
            this.btnUp.Click += new System.EventHandler(this.btnUp_Click);
            // 
            // btnDown
            // 
            this.btnDown.Location = new System.Drawing.Point(572, 129);
            this.btnDown.Name = "btnDown";
            this.btnDown.Size = new System.Drawing.Size(90, 23);
            this.btnDown.TabIndex = 6;
            this.btnDown.Text = "Move Down";
            this.btnDown.Click += new System.EventHandler(this.btnDown_Click);
            // 
            // tpOptions
            // 
            this.tpOptions.Controls.Add(this.radLoggedOn);
            this.tpOptions.Controls.Add(this.radCredentials);
            this.tpOptions.Controls.Add(this.lblUserName);
            this.tpOptions.Controls.Add(this.txtUserName);
            this.tpOptions.Controls.Add(this.lblPassword);
            this.tpOptions.Controls.Add(this.txtPassword);
            this.tpOptions.Controls.Add(this.lblAsync);
            this.tpOptions.Controls.Add(this.nudAsync);
            this.tpOptions.Controls.Add(this.chkSchedule);
            this.tpOptions.Controls.Add(this.dtpStart);
            this.tpOptions.Controls.Add(this.chkTimeout);
            this.tpOptions.Controls.Add(this.nudTimeout);
            this.tpOptions.Controls.Add(this.lblTimeoutMinutes);
            this.tpOptions.Controls.Add(this.lblShutdown);
            this.tpOptions.Controls.Add(this.cboShutdown);
            this.tpOptions.Name = "tpOptions";
            this.tpOptions.Text = "Options";
            // 
            // radLoggedOn
            // 
            this.radLoggedOn.AutoSize = true;
            this.radLoggedOn.Checked = true;
            this.radLoggedOn.Location = new System.Drawing.Point(16, 16);
            this.radLoggedOn.Name = "radLoggedOn";
            this.radLoggedOn.TabIndex = 0;
            this.radLoggedOn.TabStop = true;
            this.radLoggedOn.Text = "Use the logged-on account";
            // 
            // radCredentials
            // 
            this.radCredentials.AutoSize = true;
            this.radCredentials.Location = new System.Drawing.Point(16, 40);
            this.radCredentials.Name = "radCredentials";
            this.radCredentials.TabIndex = 1;
            this.radCredentials.Text = "Use this account:";
            this.radCredentials.CheckedChanged += new System.EventHandler(this.radCredentials_CheckedChanged);
            // 
            // lblUserName
            // 
            this.lblUserName.AutoSize = true;
            this.lblUserName.Location = new System.Drawing.Point(36, 68);
            this.lblUserName.Name = "lblUserName";
            this.lblUserName.Text = "User name:";
            // 
            // txtUserName
            // 
            this.txtUserName.Enabled = false;
            this.txtUserName.Location = new System.Drawing.Point(130, 65);
            this.txtUserName.Name = "txtUserName";
            this.txtUserName.Size = new System.Drawing.Size(200, 20);
            this.txtUserName.TabIndex = 2;
            // 
            // lblPassword
            // 
            this.lblPassword.AutoSize = true;
            this.lblPassword.Location = new System.Drawing.Point(36, 94);
            this.lblPassword.Name = "lblPassword";
            this.lblPassword.Text = "Password:";
            // 
            // txtPassword
            // 
            this.txtPassword.Enabled = false;
            this.txtPassword.Location = new System.Drawing.Point(130, 91);
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.Size = new System.Drawing.Size(200, 20);
            this.txtPassword.TabIndex = 3;
            this.txtPassword.UseSystemPasswordChar = true;
            // 
            // lblAsync
            // 
            this.lblAsync.AutoSize = true;
            this.lblAsync.Location = new System.Drawing.Point(16, 134);
            this.lblAsync.Name = "lblAsync";
            this.lblAsync.Text = "Simultaneous deployments:";
            // 
            // nudAsync
            // 
            this.nudAsync.Location = new System.Drawing.Point(180, 131);
            this.nudAsync.Maximum = new decimal(new int[] { 100, 0, 0, 0 });
            this.nudAsync.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudAsync.Name = "nudAsync";
            this.nudAsync.Size = new System.Drawing.Size(60, 20);
            this.nudAsync.TabIndex = 4;
            this.nudAsync.Value = new decimal(new int[] { 5, 0, 0, 0 });
            // 
            // chkSchedule
            // 
            this.chkSchedule.AutoSize = true;
            this.chkSchedule.Location = new System.Drawing.Point(16, 170);
            this.chkSchedule.Name = "chkSchedule";
            this.chkSchedule.TabIndex = 5;
            this.chkSchedule.Text = "Start at:";
            // 
            // dtpStart
            // 
            this.dtpStart.CustomFormat = "yyyy-MM-dd HH:mm:ss";
            this.dtpStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpStart.Location = new System.Drawing.Point(130, 168);
            this.dtpStart.Name = "dtpStart";
            this.dtpStart.Size = new System.Drawing.Size(200, 20);
            this.dtpStart.TabIndex = 6;
            // 
            // chkTimeout
            // 
            this.chkTimeout.AutoSize = true;
            this.chkTimeout.Location = new System.Drawing.Point(16, 206);
            this.chkTimeout.Name = "chkTimeout";
            this.chkTimeout.TabIndex = 7;
            this.chkTimeout.Text = "Time out each action after:";
            // 
            // nudTimeout
            // 
            this.nudTimeout.Location = new System.Drawing.Point(200, 204);
            this.nudTimeout.Maximum = new decimal(new int[] { 999, 0, 0, 0 });
            this.nudTimeout.Minimum = new decimal(new int[] { 1, 0, 0, 0 });
            this.nudTimeout.Name = "nudTimeout";
            this.nudTimeout.Size = new System.Drawing.Size(60, 20);
            this.nudTimeout.TabIndex = 8;
            this.nudTimeout.Value = new decimal(new int[] { 30, 0, 0, 0 });
            // 
            // lblTimeoutMinutes
            // 
            this.lblTimeoutMinutes.AutoSize = true;
            this.lblTimeoutMinutes.Location = new System.Drawing.Point(266, 207);
            this.lblTimeoutMinutes.Name = "lblTimeoutMinutes";
            this.lblTimeoutMinutes.Text = "minutes";
            // 
            // lblShutdown
            // 
            this.lblShutdown.AutoSize = true;
            this.lblShutdown.Location = new System.Drawing.Point(16, 244);
            this.lblShutdown.Name = "lblShutdown";
            this.lblShutdown.Text = "When done:";
            // 
            // cboShutdown
            // 
            this.cboShutdown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboShutdown.Items.AddRange(new object[] { "None", "Log Off", "Shut Down" });
            this.cboShutdown.Location = new System.Drawing.Point(130, 241);
            this.cboShutdown.Name = "cboShutdown";
            this.cboShutdown.Size = new System.Drawing.Size(200, 21);
            this.cboShutdown.TabIndex = 9;
            // 
            // tpReview
            // 
            this.tpReview.Controls.Add(this.ucReviewSingle1);
            this.tpReview.Controls.Add(this.ucReviewTaskList1);
            this.tpReview.Name = "tpReview";
            this.tpReview.Padding = new System.Windows.Forms.Padding(8);
            this.tpReview.Text = "Review";
            // 
            // ucReviewSingle1
            // 
            this.ucReviewSingle1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ucReviewSingle1.Name = "ucReviewSingle1";
            this.ucReviewSingle1.TabIndex = 0;
            // 
            // ucReviewTaskList1
            // 
            this.ucReviewTaskList1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ucReviewTaskList1.Name = "ucReviewTaskList1";
            this.ucReviewTaskList1.TabIndex = 1;
            this.ucReviewTaskList1.Visible = false;
            // 
            // tpCountdown
            // 
            this.tpCountdown.Controls.Add(this.ucCountdown1);
            this.tpCountdown.Name = "tpCountdown";
            this.tpCountdown.Text = "Countdown";
            // 
            // ucCountdown1
            // 
            this.ucCountdown1.Location = new System.Drawing.Point(8, 8);
            this.ucCountdown1.Name = "ucCountdown1";
            this.ucCountdown1.Size = new System.Drawing.Size(660, 265);
            this.ucCountdown1.TabIndex = 0;
            this.ucCountdown1.CountdownComplete += new System.EventHandler<System.EventArgs>(this.ucCountdown1_CountdownComplete);
            this.ucCountdown1.CountdownCancelled += new System.EventHandler<System.EventArgs>(this.ucCountdown1_CountdownCancelled);
            // 
            // tpProgress
            // 
            this.tpProgress.Controls.Add(this.lblOverall);
            this.tpProgress.Controls.Add(this.pbOverall);
            this.tpProgress.Controls.Add(this.btnCancelRun);
            this.tpProgress.Controls.Add(this.grdProgress);
            this.tpProgress.Name = "tpProgress";
            this.tpProgress.Size = new System.Drawing.Size(784, 487);
            this.tpProgress.Text = "Progress";
            // 
            // lblOverall
            // 
            this.lblOverall.Location = new System.Drawing.Point(8, 8);
            this.lblOverall.Name = "lblOverall";
            this.lblOverall.Size = new System.Drawing.Size(560, 18);
            // 
            // pbOverall
            // 
            this.pbOverall.Location = new System.Drawing.Point(8, 30);
            this.pbOverall.Name = "pbOverall";
            this.pbOverall.Size = new System.Drawing.Size(660, 20);
            this.pbOverall.TabIndex = 0;
            // 
            // btnCancelRun
            // 
            this.btnCancelRun.Location = new System.Drawing.Point(680, 28);
            this.btnCancelRun.Name = "btnCancelRun";
            this.btnCancelRun.Size = new System.Drawing.Size(90, 23);
            this.btnCancelRun.TabIndex = 1;
            this.btnCancelRun.Text = "Cancel";
            this.btnCancelRun.Click += new System.EventHandler(this.btnCancelRun_Click);
            // 
            // grdProgress
            // 
            this.grdProgress.AllowUserToAddRows = false;
            this.grdProgress.AllowUserToDeleteRows = false;
            this.grdProgress.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.grdProgress.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
            this.grdProgress.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.colTarget,
            this.colStatus,
            this.colAction,
            this.colProgress});
            this.grdProgress.Location = new System.Drawing.Point(8, 60);
            this.grdProgress.Name = "grdProgress";
            this.grdProgress.ReadOnly = true;
            this.grdProgress.RowHeadersVisible = false;
            this.grdProgress.Size = new System.Drawing.Size(762, 400);
            this.grdProgress.TabIndex = 2;
            // 
            // colTarget
            // 
            this.colTarget.DataPropertyName = "Target";
            this.colTarget.HeaderText = "Target";
            this.colTarget.Name = "colTarget";
            // 
            // colStatus
            // 
            this.colStatus.DataPropertyName = "Status";
            this.colStatus.HeaderText = "Status";
            this.colStatus.Name = "colStatus";
            // 
            // colAction
            // 
            this.colAction.DataPropertyName = "Action";
            this.colAction.HeaderText = "Action";
            this.colAction.Name = "colAction";
            // 
            // colProgress
            // 
            this.colProgress.DataPropertyName = "Progress";
            this.colProgress.FillWeight = 200F;
            this.colProgress.HeaderText = "Progress";
            this.colProgress.Name = "colProgress";
            // 
            // pnlButtons
            // 
            this.pnlButtons.Controls.Add(this.lblError);
            this.pnlButtons.Controls.Add(this.btnBack);
            this.pnlButtons.Controls.Add(this.btnNext);
            this.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlButtons.Location = new System.Drawing.Point(0, 511);
            this.pnlButtons.Name = "pnlButtons";
            this.pnlButtons.Size = new System.Drawing.Size(784, 50);
            this.pnlButtons.TabIndex = 2;
            // 
            // lblError
            // 
            this.lblError.ForeColor = System.Drawing.Color.DarkRed;
            this.lblError.Location = new System.Drawing.Point(12, 8);
            this.lblError.Name = "lblError";
            this.lblError.Size = new System.Drawing.Size(560, 34);
            // 
            // btnBack
            // 
            this.btnBack.Location = new System.Drawing.Point(592, 14);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(85, 23);
            this.btnBack.TabIndex = 0;
            this.btnBack.Text = "< Back";
            this.btnBack.Click += new System.EventHandler(this.btnBack_Click);
            // 
            // btnNext
            // 
            this.btnNext.Location = new System.Drawing.Point(687, 14);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(85, 23);
            this.btnNext.TabIndex = 1;
            this.btnNext.Text = "Next >";
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // tmrProgress
            // 
            this.tmrProgress.Interval = 250;
            this.tmrProgress.Tick += new System.EventHandler(this.tmrProgress_Tick);
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(784, 561);
            this.Controls.Add(this.tcSteps);
            this.Controls.Add(this.pnlButtons);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "frmMain";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.tpTargets.ResumeLayout(false);
            this.tpDeploy.ResumeLayout(false);
            this.tpDeploy.PerformLayout();
            this.pnlTaskList.ResumeLayout(false);
            this.tpOptions.ResumeLayout(false);
            this.tpOptions.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudAsync)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudTimeout)).EndInit();
            this.tpReview.ResumeLayout(false);
            this.tpCountdown.ResumeLayout(false);
            this.tpProgress.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.grdProgress)).EndInit();
            this.pnlButtons.ResumeLayout(false);
            this.tcSteps.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem helpToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem registrationToolStripMenuItem;
        private CommonUtils.TabControlNoHeader tcSteps;
        private System.Windows.Forms.TabPage tpTargets;
        private CommonUtils.ucTargetSystems ucTargetSystems1;
        private System.Windows.Forms.TabPage tpDeploy;
        private System.Windows.Forms.RadioButton radSingleFile;
        private System.Windows.Forms.RadioButton radTaskList;
        private Belreria.RemoteInstall.ucSingleFile ucSingleFile1;
        private System.Windows.Forms.Panel pnlTaskList;
        private System.Windows.Forms.ComboBox cboActionType;
        private System.Windows.Forms.Button btnAddAction;
        private System.Windows.Forms.ListBox lstTasks;
        private System.Windows.Forms.Button btnEditAction;
        private System.Windows.Forms.Button btnRemoveAction;
        private System.Windows.Forms.Button btnUp;
        private System.Windows.Forms.Button btnDown;
        private System.Windows.Forms.TabPage tpOptions;
        private System.Windows.Forms.RadioButton radLoggedOn;
        private System.Windows.Forms.RadioButton radCredentials;
        private System.Windows.Forms.Label lblUserName;
        private System.Windows.Forms.TextBox txtUserName;
        private System.Windows.Forms.Label lblPassword;
        private System.Windows.Forms.TextBox txtPassword;
        private System.Windows.Forms.Label lblAsync;
        private System.Windows.Forms.NumericUpDown nudAsync;
        private System.Windows.Forms.CheckBox chkSchedule;
        private System.Windows.Forms.DateTimePicker dtpStart;
        private System.Windows.Forms.CheckBox chkTimeout;
        private System.Windows.Forms.NumericUpDown nudTimeout;
        private System.Windows.Forms.Label lblTimeoutMinutes;
        private System.Windows.Forms.Label lblShutdown;
        private System.Windows.Forms.ComboBox cboShutdown;
        private System.Windows.Forms.TabPage tpReview;
        private Belreria.RemoteInstall.ucReviewSingle ucReviewSingle1;
        private Belreria.RemoteInstall.ucReviewTaskList ucReviewTaskList1;
        private System.Windows.Forms.TabPage tpCountdown;
        private Belreria.RemoteInstall.ucCountdown ucCountdown1;
        private System.Windows.Forms.TabPage tpProgress;
        private System.Windows.Forms.Label lblOverall;
        private System.Windows.Forms.ProgressBar pbOverall;
        private System.Windows.Forms.Button btnCancelRun;
        private System.Windows.Forms.DataGridView grdProgress;
        private System.Windows.Forms.DataGridViewTextBoxColumn colTarget;
        private System.Windows.Forms.DataGridViewTextBoxColumn colStatus;
        private System.Windows.Forms.DataGridViewTextBoxColumn colAction;
        private System.Windows.Forms.DataGridViewTextBoxColumn colProgress;
        private System.Windows.Forms.Panel pnlButtons;
        private System.Windows.Forms.Label lblError;
        private System.Windows.Forms.Button btnBack;
        private System.Windows.Forms.Button btnNext;
        private System.Windows.Forms.Timer tmrProgress;
    }
}
