namespace Belreria.RemoteInstall
{
    partial class ucSingleFile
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
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ofd1 = new System.Windows.Forms.OpenFileDialog();
            this.txtInstallFile = new System.Windows.Forms.TextBox();
            this.btnBrowse = new System.Windows.Forms.Button();
            this.txtCommandLineOptions = new System.Windows.Forms.TextBox();
            this.lblRecent = new System.Windows.Forms.Label();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.pnlCopy = new System.Windows.Forms.Panel();
            this.chkDelete = new System.Windows.Forms.CheckBox();
            this.infoItem2 = new CommonUtils.InfoItem();
            this.chkOverwrite = new System.Windows.Forms.CheckBox();
            this.infoItem1 = new CommonUtils.InfoItem();
            this.txtCopyTo = new System.Windows.Forms.TextBox();
            this.infoLabel3 = new CommonUtils.InfoLabel();
            this.infoLabel2 = new CommonUtils.InfoLabel();
            this.infoLabel1 = new CommonUtils.InfoLabel();
            this.infoLabel4 = new CommonUtils.InfoLabel();
            this.infoItem3 = new CommonUtils.InfoItem();
            this.chkCopy = new System.Windows.Forms.CheckBox();
            this.lblInstallationPreview = new System.Windows.Forms.Label();
            this.pnlCopy.SuspendLayout();
            this.SuspendLayout();
            // 
            // ofd1
            // 
            this.ofd1.Filter = "Common Executable Files (*.exe, *.msi, *.bat, *.cmd, *.vbs)|*.exe;*.msi;*.bat;*.cmd;*.vbs|All Files (*.*)|*.*";
            this.ofd1.Title = "Select an installation file...";
            // 
            // txtInstallFile
            // 
            this.txtInstallFile.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.txtInstallFile.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem;
            this.txtInstallFile.Location = new System.Drawing.Point(179, 4);
            this.txtInstallFile.Name = "txtInstallFile";
            this.txtInstallFile.Size = new System.Drawing.Size(296, 21);
            this.txtInstallFile.TabIndex = 0;
            this.txtInstallFile.TextChanged += new System.EventHandler(this.txtInstallFile_TextChanged);
            // 
            // btnBrowse
            // 
            this.btnBrowse.Location = new System.Drawing.Point(481, 3);
            this.btnBrowse.Name = "btnBrowse";
            this.btnBrowse.Size = new System.Drawing.Size(75, 23);
            this.btnBrowse.TabIndex = 1;
            this.btnBrowse.Text = "Browse...";
            this.btnBrowse.UseVisualStyleBackColor = true;
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            // 
            // txtCommandLineOptions
            // 
            this.txtCommandLineOptions.Location = new System.Drawing.Point(179, 34);
            this.txtCommandLineOptions.Name = "txtCommandLineOptions";
            this.txtCommandLineOptions.Size = new System.Drawing.Size(296, 21);
            this.txtCommandLineOptions.TabIndex = 2;
            this.txtCommandLineOptions.TextChanged += new System.EventHandler(this.txtCommandLineOptions_TextChanged);
            // 
            // lblRecent
            // 
            this.lblRecent.AutoSize = true;
            this.lblRecent.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblRecent.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.lblRecent.ForeColor = System.Drawing.Color.FromArgb(0, 159, 255);
            this.lblRecent.Location = new System.Drawing.Point(481, 40);
            this.lblRecent.Name = "lblRecent";
            this.lblRecent.Size = new System.Drawing.Size(41, 15);
            this.lblRecent.TabIndex = 3;
            this.lblRecent.Text = "recent";
            this.lblRecent.Click += new System.EventHandler(this.lblRecent_Click);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(61, 4);
            // 
            // pnlCopy
            // 
            this.pnlCopy.Controls.Add(this.chkDelete);
            this.pnlCopy.Controls.Add(this.infoItem2);
            this.pnlCopy.Controls.Add(this.chkOverwrite);
            this.pnlCopy.Controls.Add(this.infoItem1);
            this.pnlCopy.Controls.Add(this.txtCopyTo);
            this.pnlCopy.Controls.Add(this.infoLabel3);
            this.pnlCopy.Location = new System.Drawing.Point(9, 127);
            this.pnlCopy.Name = "pnlCopy";
            this.pnlCopy.Size = new System.Drawing.Size(590, 96);
            this.pnlCopy.TabIndex = 8;
            // 
            // chkDelete
            // 
            this.chkDelete.AutoSize = true;
            this.chkDelete.Location = new System.Drawing.Point(170, 64);
            this.chkDelete.Name = "chkDelete";
            this.chkDelete.Size = new System.Drawing.Size(145, 19);
            this.chkDelete.TabIndex = 2;
            this.chkDelete.Text = "Delete file when done";
            this.chkDelete.UseVisualStyleBackColor = true;
            // 
            // infoItem2
            // 
            this.infoItem2.BackColor = System.Drawing.Color.Transparent;
            this.infoItem2.Location = new System.Drawing.Point(0, 64);
            this.infoItem2.Name = "infoItem2";
            this.infoItem2.Size = new System.Drawing.Size(26, 24);
            this.infoItem2.TabIndex = 11;
            this.infoItem2.TabStop = false;
            this.infoItem2.TipText = "An attempt will be made to delete the copied file when the execution is complete.";
            // 
            // chkOverwrite
            // 
            this.chkOverwrite.AutoSize = true;
            this.chkOverwrite.Location = new System.Drawing.Point(170, 39);
            this.chkOverwrite.Name = "chkOverwrite";
            this.chkOverwrite.Size = new System.Drawing.Size(141, 19);
            this.chkOverwrite.TabIndex = 1;
            this.chkOverwrite.Text = "Overwrite existing file";
            this.chkOverwrite.UseVisualStyleBackColor = true;
            // 
            // infoItem1
            // 
            this.infoItem1.BackColor = System.Drawing.Color.Transparent;
            this.infoItem1.Location = new System.Drawing.Point(0, 37);
            this.infoItem1.Name = "infoItem1";
            this.infoItem1.Size = new System.Drawing.Size(22, 21);
            this.infoItem1.TabIndex = 9;
            this.infoItem1.TabStop = false;
            this.infoItem1.TipText = "Existing files will be overwritten";
            // 
            // txtCopyTo
            // 
            this.txtCopyTo.Location = new System.Drawing.Point(170, 3);
            this.txtCopyTo.Name = "txtCopyTo";
            this.txtCopyTo.Size = new System.Drawing.Size(377, 21);
            this.txtCopyTo.TabIndex = 0;
            this.txtCopyTo.TextChanged += new System.EventHandler(this.txtCopyTo_TextChanged);
            // 
            // infoLabel3
            // 
            this.infoLabel3.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel3.LabelText = "Copy File to:";
            this.infoLabel3.Location = new System.Drawing.Point(0, 3);
            this.infoLabel3.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel3.Name = "infoLabel3";
            this.infoLabel3.Size = new System.Drawing.Size(162, 21);
            this.infoLabel3.TabIndex = 7;
            this.infoLabel3.TabStop = false;
            this.infoLabel3.TipText = "The location on the target computer to which the file should be copied. Exp. C:\\Temp.";
            // 
            // infoLabel2
            // 
            this.infoLabel2.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel2.LabelText = "Command Line Options:";
            this.infoLabel2.Location = new System.Drawing.Point(6, 34);
            this.infoLabel2.Margin = new System.Windows.Forms.Padding(6);
            this.infoLabel2.Name = "infoLabel2";
            this.infoLabel2.Size = new System.Drawing.Size(178, 21);
            this.infoLabel2.TabIndex = 3;
            this.infoLabel2.TabStop = false;
            this.infoLabel2.TipText = "Switches or arguments to the executable command line. For example /S or /qn for silent installation.";
            // 
            // infoLabel1
            // 
            this.infoLabel1.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel1.LabelText = "Installation File:";
            this.infoLabel1.Location = new System.Drawing.Point(6, 5);
            this.infoLabel1.Margin = new System.Windows.Forms.Padding(5);
            this.infoLabel1.Name = "infoLabel1";
            this.infoLabel1.Size = new System.Drawing.Size(165, 21);
            this.infoLabel1.TabIndex = 0;
            this.infoLabel1.TabStop = false;
            this.infoLabel1.TipText = "An executable file to be ran on target computers. If executing an existing file on the remote system, this is the path as it exist on the target computer.";
            // 
            // infoLabel4
            // 
            this.infoLabel4.BackColor = System.Drawing.Color.Transparent;
            this.infoLabel4.LabelText = "Installation Command Line Preview:";
            this.infoLabel4.Location = new System.Drawing.Point(6, 246);
            this.infoLabel4.Margin = new System.Windows.Forms.Padding(7);
            this.infoLabel4.Name = "infoLabel4";
            this.infoLabel4.Size = new System.Drawing.Size(243, 21);
            this.infoLabel4.TabIndex = 9;
            this.infoLabel4.TabStop = false;
            this.infoLabel4.TipText = "Preview of the installation command line that will be used to execute the program.";
            // 
            // infoItem3
            // 
            this.infoItem3.BackColor = System.Drawing.Color.Transparent;
            this.infoItem3.Location = new System.Drawing.Point(9, 93);
            this.infoItem3.Name = "infoItem3";
            this.infoItem3.Size = new System.Drawing.Size(30, 27);
            this.infoItem3.TabIndex = 12;
            this.infoItem3.TabStop = false;
            this.infoItem3.TipText = "Copy the file to the remote system before execution. If this option is not checked, an attempt will be made to execute the program based on the Installation File path.";
            // 
            // chkCopy
            // 
            this.chkCopy.AutoSize = true;
            this.chkCopy.Location = new System.Drawing.Point(43, 93);
            this.chkCopy.Name = "chkCopy";
            this.chkCopy.Size = new System.Drawing.Size(186, 19);
            this.chkCopy.TabIndex = 4;
            this.chkCopy.Text = "Copy file to remote system(s)";
            this.chkCopy.UseVisualStyleBackColor = true;
            this.chkCopy.CheckedChanged += new System.EventHandler(this.chkCopy_CheckedChanged);
            // 
            // lblInstallationPreview
            // 
            this.lblInstallationPreview.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblInstallationPreview.AutoEllipsis = true;
            this.lblInstallationPreview.Location = new System.Drawing.Point(40, 274);
            this.lblInstallationPreview.Name = "lblInstallationPreview";
            this.lblInstallationPreview.Size = new System.Drawing.Size(559, 52);
            this.lblInstallationPreview.TabIndex = 14;
            // 
            // ucSingleFile
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.lblInstallationPreview);
            this.Controls.Add(this.chkCopy);
            this.Controls.Add(this.infoItem3);
            this.Controls.Add(this.txtCommandLineOptions);
            this.Controls.Add(this.infoLabel4);
            this.Controls.Add(this.pnlCopy);
            this.Controls.Add(this.lblRecent);
            this.Controls.Add(this.infoLabel2);
            this.Controls.Add(this.btnBrowse);
            this.Controls.Add(this.txtInstallFile);
            this.Controls.Add(this.infoLabel1);
            this.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.Name = "ucSingleFile";
            this.Size = new System.Drawing.Size(702, 422);
            this.pnlCopy.ResumeLayout(false);
            this.pnlCopy.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private CommonUtils.InfoLabel infoLabel1;
        private System.Windows.Forms.OpenFileDialog ofd1;
        private System.Windows.Forms.TextBox txtInstallFile;
        private System.Windows.Forms.Button btnBrowse;
        private CommonUtils.InfoLabel infoLabel2;
        private System.Windows.Forms.TextBox txtCommandLineOptions;
        private System.Windows.Forms.Label lblRecent;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private CommonUtils.InfoLabel infoLabel3;
        private System.Windows.Forms.Panel pnlCopy;
        private System.Windows.Forms.TextBox txtCopyTo;
        private System.Windows.Forms.CheckBox chkDelete;
        private CommonUtils.InfoItem infoItem2;
        private System.Windows.Forms.CheckBox chkOverwrite;
        private CommonUtils.InfoItem infoItem1;
        private CommonUtils.InfoLabel infoLabel4;
        private CommonUtils.InfoItem infoItem3;
        private System.Windows.Forms.CheckBox chkCopy;
        private System.Windows.Forms.Label lblInstallationPreview;
    }
}
