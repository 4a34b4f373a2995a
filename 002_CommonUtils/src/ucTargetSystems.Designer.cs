namespace CommonUtils
{
    partial class ucTargetSystems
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.grdTargetSystems = new System.Windows.Forms.DataGridView();
            this.NameOrIP = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.btnTextImport = new System.Windows.Forms.Button();
            this.btnADImport = new System.Windows.Forms.Button();
            this.btnRandomize = new System.Windows.Forms.Button();
            this.btnClearAll = new System.Windows.Forms.Button();
            this.panel1 = new System.Windows.Forms.Panel();
            this.btnPaste = new System.Windows.Forms.Button();
            this.btnCopyAll = new System.Windows.Forms.Button();
            this.infoItem1 = new CommonUtils.InfoItem();
            this.ofdTxt = new System.Windows.Forms.OpenFileDialog();
            this.btnSortAsc = new System.Windows.Forms.Button();
            this.btnSortDesc = new System.Windows.Forms.Button();
            this.spinner1 = new RegistrationLicensing.AeroWaitSpinner();
            ((System.ComponentModel.ISupportInitialize)(this.grdTargetSystems)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // grdTargetSystems
            // 
            this.grdTargetSystems.AllowUserToOrderColumns = true;
            this.grdTargetSystems.AllowUserToResizeColumns = false;
            this.grdTargetSystems.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(244, 250, 255);
            this.grdTargetSystems.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.grdTargetSystems.BackgroundColor = System.Drawing.Color.White;
            this.grdTargetSystems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdTargetSystems.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.NameOrIP});
            this.grdTargetSystems.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grdTargetSystems.GridColor = System.Drawing.Color.Gray;
            this.grdTargetSystems.Location = new System.Drawing.Point(0, 0);
            this.grdTargetSystems.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.grdTargetSystems.Name = "grdTargetSystems";
            this.grdTargetSystems.Size = new System.Drawing.Size(408, 362);
            this.grdTargetSystems.TabIndex = 1;
            this.grdTargetSystems.RowsAdded += new System.Windows.Forms.DataGridViewRowsAddedEventHandler(this.grdTargetSystems_RowsAdded);
            this.grdTargetSystems.RowsRemoved += new System.Windows.Forms.DataGridViewRowsRemovedEventHandler(this.grdTargetSystems_RowsRemoved);
            this.grdTargetSystems.UserAddedRow += new System.Windows.Forms.DataGridViewRowEventHandler(this.grdTargetSystems_UserAddedRow);
            this.grdTargetSystems.UserDeletedRow += new System.Windows.Forms.DataGridViewRowEventHandler(this.grdTargetSystems_UserDeletedRow);
            this.grdTargetSystems.KeyDown += new System.Windows.Forms.KeyEventHandler(this.grdTargetSystems_KeyDown);
            // 
            // NameOrIP
            // 
            this.NameOrIP.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.NameOrIP.HeaderText = "Name or IP Address";
            this.NameOrIP.Name = "NameOrIP";
            this.NameOrIP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // btnTextImport
            // 
            this.btnTextImport.Location = new System.Drawing.Point(486, 67);
            this.btnTextImport.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnTextImport.Name = "btnTextImport";
            this.btnTextImport.Size = new System.Drawing.Size(130, 27);
            this.btnTextImport.TabIndex = 2;
            this.btnTextImport.Text = "Import from Text";
            this.btnTextImport.UseVisualStyleBackColor = true;
            this.btnTextImport.Click += new System.EventHandler(this.btnTextImport_Click);
            // 
            // btnADImport
            // 
            this.btnADImport.Location = new System.Drawing.Point(486, 101);
            this.btnADImport.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnADImport.Name = "btnADImport";
            this.btnADImport.Size = new System.Drawing.Size(130, 27);
            this.btnADImport.TabIndex = 3;
            this.btnADImport.Text = "Import from AD";
            this.btnADImport.UseVisualStyleBackColor = true;
            this.btnADImport.Click += new System.EventHandler(this.btnADImport_Click);
            // 
            // btnRandomize
            // 
            this.btnRandomize.Location = new System.Drawing.Point(486, 216);
            this.btnRandomize.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnRandomize.Name = "btnRandomize";
            this.btnRandomize.Size = new System.Drawing.Size(130, 27);
            this.btnRandomize.TabIndex = 4;
            this.btnRandomize.Text = "Randomize List";
            this.btnRandomize.UseVisualStyleBackColor = true;
            this.btnRandomize.Click += new System.EventHandler(this.btnRandomize_Click);
            // 
            // btnClearAll
            // 
            this.btnClearAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnClearAll.BackColor = System.Drawing.Color.Transparent;
            this.btnClearAll.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnClearAll.FlatAppearance.BorderSize = 0;
            this.btnClearAll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnClearAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnClearAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnClearAll.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.btnClearAll.ForeColor = System.Drawing.Color.FromArgb(0, 159, 255);
            this.btnClearAll.Location = new System.Drawing.Point(461, 348);
            this.btnClearAll.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnClearAll.Name = "btnClearAll";
            this.btnClearAll.Size = new System.Drawing.Size(82, 27);
            this.btnClearAll.TabIndex = 6;
            this.btnClearAll.Text = "Clear All";
            this.btnClearAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnClearAll.UseVisualStyleBackColor = false;
            this.btnClearAll.Click += new System.EventHandler(this.btnClearAll_Click);
            // 
            // panel1
            // 
            this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left)));
            this.panel1.Controls.Add(this.grdTargetSystems);
            this.panel1.Location = new System.Drawing.Point(45, 13);
            this.panel1.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(408, 362);
            this.panel1.TabIndex = 7;
            // 
            // btnPaste
            // 
            this.btnPaste.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnPaste.BackColor = System.Drawing.Color.Transparent;
            this.btnPaste.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnPaste.FlatAppearance.BorderSize = 0;
            this.btnPaste.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnPaste.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPaste.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.btnPaste.ForeColor = System.Drawing.Color.FromArgb(0, 159, 255);
            this.btnPaste.Location = new System.Drawing.Point(462, 322);
            this.btnPaste.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnPaste.Name = "btnPaste";
            this.btnPaste.Size = new System.Drawing.Size(82, 27);
            this.btnPaste.TabIndex = 8;
            this.btnPaste.Text = "Paste";
            this.btnPaste.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnPaste.UseVisualStyleBackColor = false;
            this.btnPaste.Click += new System.EventHandler(this.btnPaste_Click);
            // 
            // btnCopyAll
            // 
            this.btnCopyAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCopyAll.BackColor = System.Drawing.Color.Transparent;
            this.btnCopyAll.Cursor = System.Windows.Forms.Cursors.Hand;
            this.btnCopyAll.FlatAppearance.BorderSize = 0;
            this.btnCopyAll.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent;
            this.btnCopyAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent;
            this.btnCopyAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnCopyAll.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.btnCopyAll.ForeColor = System.Drawing.Color.FromArgb(0, 159, 255);
            this.btnCopyAll.Location = new System.Drawing.Point(462, 294);
            this.btnCopyAll.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnCopyAll.Name = "btnCopyAll";
            this.btnCopyAll.Size = new System.Drawing.Size(82, 27);
            this.btnCopyAll.TabIndex = 9;
            this.btnCopyAll.Text = "Copy All";
            this.btnCopyAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnCopyAll.UseVisualStyleBackColor = false;
            this.btnCopyAll.Click += new System.EventHandler(this.btnCopyAll_Click);
            // 
            // infoItem1
            // 
            this.infoItem1.BackColor = System.Drawing.Color.Transparent;
            this.infoItem1.Location = new System.Drawing.Point(12, 15);
            this.infoItem1.Name = "infoItem1";
            this.infoItem1.Size = new System.Drawing.Size(19, 18);
            this.infoItem1.TabIndex = 0;
            this.infoItem1.TipText = "The list of target systems.";
            // 
            // ofdTxt
            // 
            this.ofdTxt.Filter = "Text Files (*.txt)|*.txt|All Files (*.*)|*.*";
            this.ofdTxt.Title = "Select a text file to open.";
            // 
            // btnSortAsc
            // 
            this.btnSortAsc.Location = new System.Drawing.Point(486, 150);
            this.btnSortAsc.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnSortAsc.Name = "btnSortAsc";
            this.btnSortAsc.Size = new System.Drawing.Size(130, 27);
            this.btnSortAsc.TabIndex = 10;
            this.btnSortAsc.Text = "Sort List (A-Z)";
            this.btnSortAsc.UseVisualStyleBackColor = true;
            this.btnSortAsc.Click += new System.EventHandler(this.btnSortAsc_Click);
            // 
            // btnSortDesc
            // 
            this.btnSortDesc.Location = new System.Drawing.Point(486, 183);
            this.btnSortDesc.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnSortDesc.Name = "btnSortDesc";
            this.btnSortDesc.Size = new System.Drawing.Size(130, 27);
            this.btnSortDesc.TabIndex = 11;
            this.btnSortDesc.Text = "Sort List (Z-A)";
            this.btnSortDesc.UseVisualStyleBackColor = true;
            this.btnSortDesc.Click += new System.EventHandler(this.btnSortDesc_Click);
            // 
            // spinner1
            // 
            this.spinner1.BackColor = System.Drawing.Color.Transparent;
            this.spinner1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.spinner1.FrameSpeed = 32D;
            this.spinner1.Location = new System.Drawing.Point(624, 104);
            this.spinner1.Name = "spinner1";
            this.spinner1.Size = new System.Drawing.Size(20, 20);
            this.spinner1.TabIndex = 12;
            // 
            // ucTargetSystems
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.Controls.Add(this.spinner1);
            this.Controls.Add(this.btnSortDesc);
            this.Controls.Add(this.btnSortAsc);
            this.Controls.Add(this.btnCopyAll);
            this.Controls.Add(this.btnPaste);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.btnClearAll);
            this.Controls.Add(this.btnRandomize);
            this.Controls.Add(this.btnADImport);
            this.Controls.Add(this.btnTextImport);
            this.Controls.Add(this.infoItem1);
            this.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.Name = "ucTargetSystems";
            this.Size = new System.Drawing.Size(730, 381);
            ((System.ComponentModel.ISupportInitialize)(this.grdTargetSystems)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private InfoItem infoItem1;
        private System.Windows.Forms.DataGridView grdTargetSystems;
        private System.Windows.Forms.Button btnTextImport;
        private System.Windows.Forms.Button btnADImport;
        private System.Windows.Forms.Button btnRandomize;
        private System.Windows.Forms.Button btnClearAll;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Button btnPaste;
        private System.Windows.Forms.Button btnCopyAll;
        private System.Windows.Forms.OpenFileDialog ofdTxt;
        private System.Windows.Forms.Button btnSortAsc;
        private System.Windows.Forms.Button btnSortDesc;
        private System.Windows.Forms.DataGridViewTextBoxColumn NameOrIP;
        private RegistrationLicensing.AeroWaitSpinner spinner1;
    }
}
