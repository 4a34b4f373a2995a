namespace Belreria.RemoteInstall
{
    partial class ucReviewSingle
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if(disposing && (components != null))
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
            this.infoLabel2 = new CommonUtils.InfoLabel();
            this.infoLabel1 = new CommonUtils.InfoLabel();
            this.infoLabel3 = new CommonUtils.InfoLabel();
            this.infoLabel4 = new CommonUtils.InfoLabel();
            this.infoLabel5 = new CommonUtils.InfoLabel();
            this.infoLabel6 = new CommonUtils.InfoLabel();
            this.infoLabel7 = new CommonUtils.InfoLabel();
            this.infoLabel8 = new CommonUtils.InfoLabel();
            this.infoLabel9 = new CommonUtils.InfoLabel();
            this.lblInstallFile = new System.Windows.Forms.Label();
            this.lblInstallCommand = new System.Windows.Forms.Label();
            this.lblCopyOptions = new System.Windows.Forms.Label();
            this.lblTargetCount = new System.Windows.Forms.Label();
            this.lblCredentialsOption = new System.Windows.Forms.Label();
            this.lblAsyncDeployments = new System.Windows.Forms.Label();
            this.lblScheduleOption = new System.Windows.Forms.Label();
            this.lblTimeoutOption = new System.Windows.Forms.Label();
            this.lblShutdownOption = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // infoLabel2
            // 
            this.infoLabel2.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel2.LabelText = "Installation File:";
            this.infoLabel2.Location = new System.Drawing.Point(8, 3);
            this.infoLabel2.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel2.Name = "infoLabel2";
            this.infoLabel2.Size = new System.Drawing.Size(211, 21);
            this.infoLabel2.TabIndex = 4;
            this.infoLabel2.TabStop = false;
            this.infoLabel2.TipText = "The type of deployment selected.";
            // 
            // infoLabel1
            // 
            this.infoLabel1.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel1.LabelText = "Installation Command:";
            this.infoLabel1.Location = new System.Drawing.Point(8, 29);
            this.infoLabel1.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel1.Name = "infoLabel1";
            this.infoLabel1.Size = new System.Drawing.Size(211, 21);
            this.infoLabel1.TabIndex = 6;
            this.infoLabel1.TabStop = false;
            this.infoLabel1.TipText = "The type of deployment selected.";
            // 
            // infoLabel3
            // 
            this.infoLabel3.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel3.LabelText = "Copy Options:";
            this.infoLabel3.Location = new System.Drawing.Point(8, 55);
            this.infoLabel3.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel3.Name = "infoLabel3";
            this.infoLabel3.Size = new System.Drawing.Size(211, 21);
            this.infoLabel3.TabIndex = 7;
            this.infoLabel3.TabStop = false;
            this.infoLabel3.TipText = "The type of deployment selected.";
            // 
            // infoLabel4
            // 
            this.infoLabel4.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel4.LabelText = "Target Count:";
            this.infoLabel4.Location = new System.Drawing.Point(8, 81);
            this.infoLabel4.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel4.Name = "infoLabel4";
            this.infoLabel4.Size = new System.Drawing.Size(211, 21);
            this.infoLabel4.TabIndex = 8;
            this.infoLabel4.TabStop = false;
            this.infoLabel4.TipText = "The type of deployment selected.";
            // 
            // infoLabel5
            // 
            this.infoLabel5.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel5.LabelText = "Credentials Option:";
            this.infoLabel5.Location = new System.Drawing.Point(8, 107);
            this.infoLabel5.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel5.Name = "infoLabel5";
            this.infoLabel5.Size = new System.Drawing.Size(211, 21);
            this.infoLabel5.TabIndex = 9;
            this.infoLabel5.TabStop = false;
            this.infoLabel5.TipText = "The type of deployment selected.";
            // 
            // infoLabel6
            // 
            this.infoLabel6.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel6.LabelText = "Simultaneous Deployments:";
            this.infoLabel6.Location = new System.Drawing.Point(8, 133);
            this.infoLabel6.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel6.Name = "infoLabel6";
            this.infoLabel6.Size = new System.Drawing.Size(211, 21);
            this.infoLabel6.TabIndex = 10;
            this.infoLabel6.TabStop = false;
            this.infoLabel6.TipText = "The type of deployment selected.";
            // 
            // infoLabel7
            // 
            this.infoLabel7.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel7.LabelText = "Schedule Option:";
            this.infoLabel7.Location = new System.Drawing.Point(8, 159);
            this.infoLabel7.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel7.Name = "infoLabel7";
            this.infoLabel7.Size = new System.Drawing.Size(211, 21);
            this.infoLabel7.TabIndex = 11;
            this.infoLabel7.TabStop = false;
            this.infoLabel7.TipText = "The type of deployment selected.";
            // 
            // infoLabel8
            // 
            this.infoLabel8.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel8.LabelText = "Timeout Option:";
            this.infoLabel8.Location = new System.Drawing.Point(8, 185);
            this.infoLabel8.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel8.Name = "infoLabel8";
            this.infoLabel8.Size = new System.Drawing.Size(211, 21);
            this.infoLabel8.TabIndex = 12;
            this.infoLabel8.TabStop = false;
            this.infoLabel8.TipText = "The type of deployment selected.";
            // 
            // infoLabel9
            // 
            this.infoLabel9.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel9.LabelText = "Shutdown Option:";
            this.infoLabel9.Location = new System.Drawing.Point(8, 211);
            this.infoLabel9.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel9.Name = "infoLabel9";
            this.infoLabel9.Size = new System.Drawing.Size(211, 21);
            this.infoLabel9.TabIndex = 13;
            this.infoLabel9.TabStop = false;
            this.infoLabel9.TipText = "The type of deployment selected.";
            // 
            // lblInstallFile
            // 
            this.lblInstallFile.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblInstallFile.AutoEllipsis = true;
            this.lblInstallFile.Location = new System.Drawing.Point(229, 3);
            this.lblInstallFile.Name = "lblInstallFile";
            this.lblInstallFile.Size = new System.Drawing.Size(289, 21);
            this.lblInstallFile.TabIndex = 18;
            this.lblInstallFile.Text = "label9";
            this.lblInstallFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblInstallCommand
            // 
            this.lblInstallCommand.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblInstallCommand.AutoEllipsis = true;
            this.lblInstallCommand.Location = new System.Drawing.Point(229, 29);
            this.lblInstallCommand.Name = "lblInstallCommand";
            this.lblInstallCommand.Size = new System.Drawing.Size(289, 21);
            this.lblInstallCommand.TabIndex = 19;
            this.lblInstallCommand.Text = "label9";
            this.lblInstallCommand.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblCopyOptions
            // 
            this.lblCopyOptions.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblCopyOptions.AutoEllipsis = true;
            this.lblCopyOptions.Location = new System.Drawing.Point(229, 55);
            this.lblCopyOptions.Name = "lblCopyOptions";
            this.lblCopyOptions.Size = new System.Drawing.Size(289, 21);
            this.lblCopyOptions.TabIndex = 20;
            this.lblCopyOptions.Text = "label9";
            this.lblCopyOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTargetCount
            // 
            this.lblTargetCount.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblTargetCount.AutoEllipsis = true;
            this.lblTargetCount.Location = new System.Drawing.Point(229, 81);
            this.lblTargetCount.Name = "lblTargetCount";
            this.lblTargetCount.Size = new System.Drawing.Size(289, 21);
            this.lblTargetCount.TabIndex = 21;
            this.lblTargetCount.Text = "label9";
            this.lblTargetCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblCredentialsOption
            // 
            this.lblCredentialsOption.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblCredentialsOption.AutoEllipsis = true;
            this.lblCredentialsOption.Location = new System.Drawing.Point(229, 107);
            this.lblCredentialsOption.Name = "lblCredentialsOption";
            this.lblCredentialsOption.Size = new System.Drawing.Size(289, 21);
            this.lblCredentialsOption.TabIndex = 22;
            this.lblCredentialsOption.Text = "label9";
            this.lblCredentialsOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAsyncDeployments
            // 
            this.lblAsyncDeployments.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblAsyncDeployments.AutoEllipsis = true;
            this.lblAsyncDeployments.Location = new System.Drawing.Point(229, 133);
            this.lblAsyncDeployments.Name = "lblAsyncDeployments";
            this.lblAsyncDeployments.Size = new System.Drawing.Size(289, 21);
            this.lblAsyncDeployments.TabIndex = 23;
            this.lblAsyncDeployments.Text = "label9";
            this.lblAsyncDeployments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblScheduleOption
            // 
            this.lblScheduleOption.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblScheduleOption.AutoEllipsis = true;
            this.lblScheduleOption.Location = new System.Drawing.Point(229, 159);
            this.lblScheduleOption.Name = "lblScheduleOption";
            this.lblScheduleOption.Size = new System.Drawing.Size(289, 21);
            this.lblScheduleOption.TabIndex = 24;
            this.lblScheduleOption.Text = "label9";
            this.lblScheduleOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTimeoutOption
            // 
            this.lblTimeoutOption.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblTimeoutOption.AutoEllipsis = true;
            this.lblTimeoutOption.Location = new System.Drawing.Point(229, 185);
            this.lblTimeoutOption.Name = "lblTimeoutOption";
            this.lblTimeoutOption.Size = new System.Drawing.Size(289, 21);
            this.lblTimeoutOption.TabIndex = 25;
            this.lblTimeoutOption.Text = "label9";
            this.lblTimeoutOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblShutdownOption
            // 
            this.lblShutdownOption.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.lblShutdownOption.AutoEllipsis = true;
            this.lblShutdownOption.Location = new System.Drawing.Point(229, 211);
            this.lblShutdownOption.Name = "lblShutdownOption";
            this.lblShutdownOption.Size = new System.Drawing.Size(289, 21);
            this.lblShutdownOption.TabIndex = 26;
            this.lblShutdownOption.Text = "label9";
            this.lblShutdownOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ucReviewSingle
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.Controls.Add(this.lblShutdownOption);
            this.Controls.Add(this.lblTimeoutOption);
            this.Controls.Add(this.lblScheduleOption);
            this.Controls.Add(this.lblAsyncDeployments);
            this.Controls.Add(this.lblCredentialsOption);
            this.Controls.Add(this.lblTargetCount);
            this.Controls.Add(this.lblCopyOptions);
            this.Controls.Add(this.lblInstallCommand);
            this.Controls.Add(this.lblInstallFile);
            this.Controls.Add(this.infoLabel9);
            this.Controls.Add(this.infoLabel8);
            this.Controls.Add(this.infoLabel7);
            this.Controls.Add(this.infoLabel6);
            this.Controls.Add(this.infoLabel5);
            this.Controls.Add(this.infoLabel4);
            this.Controls.Add(this.infoLabel3);
            this.Controls.Add(this.infoLabel1);
            this.Controls.Add(this.infoLabel2);
            this.Name = "ucReviewSingle";
            this.Size = new System.Drawing.Size(575, 275);
            this.ResumeLayout(false);

        }

        #endregion

        private CommonUtils.InfoLabel infoLabel2;
        private CommonUtils.InfoLabel infoLabel1;
        private CommonUtils.InfoLabel infoLabel3;
        private CommonUtils.InfoLabel infoLabel4;
        private CommonUtils.InfoLabel infoLabel5;
        private CommonUtils.InfoLabel infoLabel6;
        private CommonUtils.InfoLabel infoLabel7;
        private CommonUtils.InfoLabel infoLabel8;
        private CommonUtils.InfoLabel infoLabel9;
        private System.Windows.Forms.Label lblInstallFile;
        private System.Windows.Forms.Label lblInstallCommand;
        private System.Windows.Forms.Label lblCopyOptions;
        private System.Windows.Forms.Label lblTargetCount;
        private System.Windows.Forms.Label lblCredentialsOption;
        private System.Windows.Forms.Label lblAsyncDeployments;
        private System.Windows.Forms.Label lblScheduleOption;
        private System.Windows.Forms.Label lblTimeoutOption;
        private System.Windows.Forms.Label lblShutdownOption;
    }
}
