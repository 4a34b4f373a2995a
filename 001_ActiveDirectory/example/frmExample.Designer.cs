namespace ADBrowserExample
{
    partial class frmExample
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
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.adTreeControl1 = new ActiveDirectory.ADTreeControl();
            this.adWindowControl1 = new ActiveDirectory.ADWindowControl();
            this.lstSearchResults = new System.Windows.Forms.ListBox();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Panel1.Controls.Add(this.adTreeControl1);
            this.splitContainer1.Panel2.Controls.Add(this.adWindowControl1);
            this.splitContainer1.Size = new System.Drawing.Size(884, 441);
            this.splitContainer1.SplitterDistance = 280;
            this.splitContainer1.TabIndex = 0;
            // 
            // adTreeControl1
            // 
            this.adTreeControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.adTreeControl1.Name = "adTreeControl1";
            this.adTreeControl1.TabIndex = 0;
            this.adTreeControl1.SelectedPathChanged += new System.EventHandler<ActiveDirectory.Events.SelectedPathChangedEventArgs>(this.adTreeControl1_SelectedPathChanged);
            this.adTreeControl1.RootChanged += new System.EventHandler<ActiveDirectory.Events.RootChangedEventArgs>(this.adTreeControl1_RootChanged);
            this.adTreeControl1.SearchRequested += new System.EventHandler<ActiveDirectory.Events.SearchRequestedEventArgs>(this.SearchRequested);
            // 
            // adWindowControl1
            // 
            this.adWindowControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.adWindowControl1.Name = "adWindowControl1";
            this.adWindowControl1.TabIndex = 0;
            this.adWindowControl1.WindowItemDoubleClicked += new System.EventHandler<ActiveDirectory.Events.WindowItemDoubleClickedEventArgs>(this.adWindowControl1_WindowItemDoubleClicked);
            this.adWindowControl1.SearchRequested += new System.EventHandler<ActiveDirectory.Events.SearchRequestedEventArgs>(this.SearchRequested);
            // 
            // lstSearchResults
            // 
            this.lstSearchResults.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lstSearchResults.Location = new System.Drawing.Point(0, 441);
            this.lstSearchResults.Name = "lstSearchResults";
            this.lstSearchResults.Size = new System.Drawing.Size(884, 120);
            this.lstSearchResults.TabIndex = 1;
            // 
            // frmExample
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(884, 561);
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.lstSearchResults);
            this.Name = "frmExample";
            this.Text = "Active Directory Browser";
            this.Load += new System.EventHandler(this.frmExample_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.SplitContainer splitContainer1;
        private ActiveDirectory.ADTreeControl adTreeControl1;
        private ActiveDirectory.ADWindowControl adWindowControl1;
        private System.Windows.Forms.ListBox lstSearchResults;
    }
}
