namespace Belreria.RemoteInstall
{
    partial class ucReviewTaskList
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.infoLabel2 = new CommonUtils.InfoLabel();
            this.infoLabel4 = new CommonUtils.InfoLabel();
            this.infoLabel5 = new CommonUtils.InfoLabel();
            this.infoLabel6 = new CommonUtils.InfoLabel();
            this.infoLabel7 = new CommonUtils.InfoLabel();
            this.infoLabel8 = new CommonUtils.InfoLabel();
            this.infoLabel9 = new CommonUtils.InfoLabel();
            this.lblTaskNumber = new System.Windows.Forms.Label();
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
            this.infoLabel2.LabelText = "Number of Tasks:";
            this.infoLabel2.Location = new System.Drawing.Point(8, 3);
            this.infoLabel2.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel2.Name = "infoLabel2";
            this.infoLabel2.Size = new System.Drawing.Size(211, 21);
            this.infoLabel2.TabIndex = 4;
            this.infoLabel2.TabStop = false;
            this.infoLabel2.TipText = "The count of task that are to be executed.";
            // 
            // infoLabel4
            // 
            this.infoLabel4.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel4.LabelText = "Target Count:";
            this.infoLabel4.Location = new System.Drawing.Point(8, 28);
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
            this.infoLabel5.Location = new System.Drawing.Point(8, 54);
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
            this.infoLabel6.Location = new System.Drawing.Point(8, 80);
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
            this.infoLabel7.Location = new System.Drawing.Point(8, 106);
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
            this.infoLabel8.Location = new System.Drawing.Point(8, 132);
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
            this.infoLabel9.Location = new System.Drawing.Point(8, 158);
            this.infoLabel9.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel9.Name = "infoLabel9";
            this.infoLabel9.Size = new System.Drawing.Size(211, 21);
            this.infoLabel9.TabIndex = 13;
            this.infoLabel9.TabStop = false;
            this.infoLabel9.TipText = "The type of deployment selected.";
            // 
            // lblTaskNumber
            // 
            this.lblTaskNumber.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTaskNumber.AutoEllipsis = true;
            this.lblTaskNumber.Location = new System.Drawing.Point(229, 3);
            this.lblTaskNumber.Name = "lblTaskNumber";
            this.lblTaskNumber.Size = new System.Drawing.Size(289, 21);
            this.lblTaskNumber.TabIndex = 18;
            this.lblTaskNumber.Text = "label9";
            this.lblTaskNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTargetCount
            // 
            this.lblTargetCount.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTargetCount.AutoEllipsis = true;
            this.lblTargetCount.Location = new System.Drawing.Point(229, 28);
            this.lblTargetCount.Name = "lblTargetCount";
            this.lblTargetCount.Size = new System.Drawing.Size(289, 21);
            this.lblTargetCount.TabIndex = 21;
            this.lblTargetCount.Text = "label9";
            this.lblTargetCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblCredentialsOption
            // 
            this.lblCredentialsOption.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblCredentialsOption.AutoEllipsis = true;
            this.lblCredentialsOption.Location = new System.Drawing.Point(229, 54);
            this.lblCredentialsOption.Name = "lblCredentialsOption";
            this.lblCredentialsOption.Size = new System.Drawing.Size(289, 21);
            this.lblCredentialsOption.TabIndex = 22;
            this.lblCredentialsOption.Text = "label9";
            this.lblCredentialsOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblAsyncDeployments
            // 
            this.lblAsyncDeployments.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblAsyncDeployments.AutoEllipsis = true;
            this.lblAsyncDeployments.Location = new System.Drawing.Point(229, 80);
            this.lblAsyncDeployments.Name = "lblAsyncDeployments";
            this.lblAsyncDeployments.Size = new System.Drawing.Size(289, 21);
            this.lblAsyncDeployments.TabIndex = 23;
            this.lblAsyncDeployments.Text = "label9";
            this.lblAsyncDeployments.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblScheduleOption
            // 
            this.lblScheduleOption.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblScheduleOption.AutoEllipsis = true;
            this.lblScheduleOption.Location = new System.Drawing.Point(229, 106);
            this.lblScheduleOption.Name = "lblScheduleOption";
            this.lblScheduleOption.Size = new System.Drawing.Size(289, 21);
            this.lblScheduleOption.TabIndex = 24;
            this.lblScheduleOption.Text = "label9";
            this.lblScheduleOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblTimeoutOption
            // 
            this.lblTimeoutOption.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTimeoutOption.AutoEllipsis = true;
            this.lblTimeoutOption.Location = new System.Drawing.Point(229, 132);
            this.lblTimeoutOption.Name = "lblTimeoutOption";
            this.lblTimeoutOption.Size = new System.Drawing.Size(289, 21);
            this.lblTimeoutOption.TabIndex = 25;
            this.lblTimeoutOption.Text = "label9";
            this.lblTimeoutOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblShutdownOption
            // 
            this.lblShutdownOption.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblShutdownOption.AutoEllipsis = true;
            this.lblShutdownOption.Location = new System.Drawing.Point(229, 158);
            this.lblShutdownOption.Name = "lblShutdownOption";
            this.lblShutdownOption.Size = new System.Drawing.Size(289, 21);
            this.lblShutdownOption.TabIndex = 26;
            this.lblShutdownOption.Text = "label9";
            this.lblShutdownOption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // ucReviewTaskList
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
            this.Controls.Add(this.lblTaskNumber);
            this.Controls.Add(this.infoLabel9);
            this.Controls.Add(this.infoLabel8);
            this.Controls.Add(this.infoLabel7);
            this.Controls.Add(this.infoLabel6);
            this.Controls.Add(this.infoLabel5);
            this.Controls.Add(this.infoLabel4);
            this.Controls.Add(this.infoLabel2);
            this.Name = "ucReviewTaskList";
            this.Size = new System.Drawing.Size(575, 275);
            this.ResumeLayout(false);

        }

        private CommonUtils.InfoLabel infoLabel2;
        private CommonUtils.InfoLabel infoLabel4;
        private CommonUtils.InfoLabel infoLabel5;
        private CommonUtils.InfoLabel infoLabel6;
        private CommonUtils.InfoLabel infoLabel7;
        private CommonUtils.InfoLabel infoLabel8;
        private CommonUtils.InfoLabel infoLabel9;
        private System.Windows.Forms.Label lblTaskNumber;
        private System.Windows.Forms.Label lblTargetCount;
        private System.Windows.Forms.Label lblCredentialsOption;
        private System.Windows.Forms.Label lblAsyncDeployments;
        private System.Windows.Forms.Label lblScheduleOption;
        private System.Windows.Forms.Label lblTimeoutOption;
        private System.Windows.Forms.Label lblShutdownOption;
    }
}
