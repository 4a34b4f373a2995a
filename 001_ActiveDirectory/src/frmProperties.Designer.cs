namespace ActiveDirectory
{
    partial class frmProperties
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
            this.lvProperties = new System.Windows.Forms.ListView();
            this.colCommonName = new System.Windows.Forms.ColumnHeader();
            this.colName = new System.Windows.Forms.ColumnHeader();
            this.colValue = new System.Windows.Forms.ColumnHeader();
            this.picThumbnail = new System.Windows.Forms.PictureBox();
            this.lblDisabled = new System.Windows.Forms.Label();
            this.lblLocked = new System.Windows.Forms.Label();
            this.lblGroups = new System.Windows.Forms.Label();
            this.lstGroups = new System.Windows.Forms.ListBox();
            ((System.ComponentModel.ISupportInitialize)(this.picThumbnail)).BeginInit();
            this.SuspendLayout();
            // 
            // lvProperties
            // 
            this.lvProperties.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvProperties.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.colCommonName,
            this.colName,
            this.colValue});
            this.lvProperties.FullRowSelect = true;
            this.lvProperties.Location = new System.Drawing.Point(12, 12);
            this.lvProperties.Name = "lvProperties";
            this.lvProperties.Size = new System.Drawing.Size(440, 400);
            this.lvProperties.TabIndex = 0;
            this.lvProperties.View = System.Windows.Forms.View.Details;
            // 
            // colCommonName
            // 
            this.colCommonName.Text = "Attribute";
            this.colCommonName.Width = 140;
            // 
            // colName
            // 
            this.colName.Text = "LDAP Name";
            this.colName.Width = 120;
            // 
            // colValue
            // 
            this.colValue.Text = "Value";
            this.colValue.Width = 170;
            // 
            // picThumbnail
            // 
            this.picThumbnail.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.picThumbnail.Location = new System.Drawing.Point(462, 12);
            this.picThumbnail.Name = "picThumbnail";
            this.picThumbnail.Size = new System.Drawing.Size(96, 96);
            this.picThumbnail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            // 
            // lblDisabled
            // 
            this.lblDisabled.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblDisabled.AutoSize = true;
            this.lblDisabled.ForeColor = System.Drawing.Color.DarkRed;
            this.lblDisabled.Location = new System.Drawing.Point(462, 115);
            this.lblDisabled.Name = "lblDisabled";
            this.lblDisabled.Text = "Account disabled";
            this.lblDisabled.Visible = false;
            // 
            // lblLocked
            // 
            this.lblLocked.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblLocked.AutoSize = true;
            this.lblLocked.ForeColor = System.Drawing.Color.DarkRed;
            this.lblLocked.Location = new System.Drawing.Point(462, 135);
            this.lblLocked.Name = "lblLocked";
            this.lblLocked.Text = "Account locked";
            this.lblLocked.Visible = false;
            // 
            // lblGroups
            // 
            this.lblGroups.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblGroups.AutoSize = true;
            this.lblGroups.Location = new System.Drawing.Point(462, 160);
            this.lblGroups.Name = "lblGroups";
            this.lblGroups.Text = "Member of:";
            // 
            // lstGroups
            // 
            this.lstGroups.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lstGroups.Location = new System.Drawing.Point(462, 178);
            this.lstGroups.Name = "lstGroups";
            this.lstGroups.Size = new System.Drawing.Size(150, 234);
            this.lstGroups.TabIndex = 1;
            // 
            // frmProperties
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(624, 424);
            this.Controls.Add(this.lvProperties);
            this.Controls.Add(this.picThumbnail);
            this.Controls.Add(this.lblDisabled);
            this.Controls.Add(this.lblLocked);
            this.Controls.Add(this.lblGroups);
            this.Controls.Add(this.lstGroups);
            this.Name = "frmProperties";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Properties";
            this.Load += new System.EventHandler(this.frmProperties_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picThumbnail)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.ListView lvProperties;
        private System.Windows.Forms.ColumnHeader colCommonName;
        private System.Windows.Forms.ColumnHeader colName;
        private System.Windows.Forms.ColumnHeader colValue;
        private System.Windows.Forms.PictureBox picThumbnail;
        private System.Windows.Forms.Label lblDisabled;
        private System.Windows.Forms.Label lblLocked;
        private System.Windows.Forms.Label lblGroups;
        private System.Windows.Forms.ListBox lstGroups;
    }
}
