namespace CyviTia.ACalWinFormLib.Forms
{
    partial class frmCalendarList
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

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.foldersBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.foldersDataGridView = new System.Windows.Forms.DataGridView();
            this.displayNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.folderPathTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.storeNameTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.isSharedCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.sharedOwnerEmailTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.selectedCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.btnClose = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.foldersBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.foldersDataGridView)).BeginInit();
            this.SuspendLayout();
            // 
            // foldersDataGridView
            // 
            this.foldersDataGridView.AllowUserToAddRows = false;
            this.foldersDataGridView.AllowUserToDeleteRows = false;
            this.foldersDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.foldersDataGridView.AutoGenerateColumns = false;
            this.foldersDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.foldersDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.displayNameTextBoxColumn,
            this.folderPathTextBoxColumn,
            this.storeNameTextBoxColumn,
            this.isSharedCheckBoxColumn,
            this.sharedOwnerEmailTextBoxColumn,
            this.selectedCheckBoxColumn});
            this.foldersDataGridView.DataSource = this.foldersBindingSource;
            this.foldersDataGridView.Location = new System.Drawing.Point(12, 12);
            this.foldersDataGridView.Name = "foldersDataGridView";
            this.foldersDataGridView.ReadOnly = true;
            this.foldersDataGridView.RowHeadersVisible = false;
            this.foldersDataGridView.Size = new System.Drawing.Size(660, 300);
            this.foldersDataGridView.TabIndex = 0;
            // 
            // displayNameTextBoxColumn
            // 
            this.displayNameTextBoxColumn.DataPropertyName = "DisplayName";
            this.displayNameTextBoxColumn.HeaderText = "Calendar";
            this.displayNameTextBoxColumn.Name = "displayNameTextBoxColumn";
            this.displayNameTextBoxColumn.ReadOnly = true;
            // 
            // folderPathTextBoxColumn
            // 
            this.folderPathTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.folderPathTextBoxColumn.DataPropertyName = "FolderPath";
            this.folderPathTextBoxColumn.HeaderText = "Folder path";
            this.folderPathTextBoxColumn.Name = "folderPathTextBoxColumn";
            this.folderPathTextBoxColumn.ReadOnly = true;
            // 
            // storeNameTextBoxColumn
            // 
            this.storeNameTextBoxColumn.DataPropertyName = "StoreName";
            this.storeNameTextBoxColumn.HeaderText = "Store";
            this.storeNameTextBoxColumn.Name = "storeNameTextBoxColumn";
            this.storeNameTextBoxColumn.ReadOnly = true;
            // 
            // isSharedCheckBoxColumn
            // 
            this.isSharedCheckBoxColumn.DataPropertyName = "IsShared";
            this.isSharedCheckBoxColumn.HeaderText = "Shared";
            this.isSharedCheckBoxColumn.Name = "isSharedCheckBoxColumn";
            this.isSharedCheckBoxColumn.ReadOnly = true;
            this.isSharedCheckBoxColumn.Width = 50;
            // 
            // sharedOwnerEmailTextBoxColumn
            // 
            this.sharedOwnerEmailTextBoxColumn.DataPropertyName = "SharedOwnerEmail";
            this.sharedOwnerEmailTextBoxColumn.HeaderText = "Owner";
            this.sharedOwnerEmailTextBoxColumn.Name = "sharedOwnerEmailTextBoxColumn";
            this.sharedOwnerEmailTextBoxColumn.ReadOnly = true;
            // 
            // selectedCheckBoxColumn
            // 
            this.selectedCheckBoxColumn.DataPropertyName = "Selected";
            this.selectedCheckBoxColumn.HeaderText = "Selected";
            this.selectedCheckBoxColumn.Name = "selectedCheckBoxColumn";
            this.selectedCheckBoxColumn.ReadOnly = true;
            this.selectedCheckBoxColumn.Width = 55;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.Location = new System.Drawing.Point(597, 322);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 25);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // frmCalendarList
            // 
            this.CancelButton = this.btnClose;
            this.ClientSize = new System.Drawing.Size(684, 359);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.foldersDataGridView);
            this.Name = "frmCalendarList";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Calendars known to ACal";
            ((System.ComponentModel.ISupportInitialize)(this.foldersBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.foldersDataGridView)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        public System.Windows.Forms.BindingSource foldersBindingSource;
        private System.Windows.Forms.DataGridView foldersDataGridView;
        private System.Windows.Forms.DataGridViewTextBoxColumn displayNameTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn folderPathTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn storeNameTextBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn isSharedCheckBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn sharedOwnerEmailTextBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn selectedCheckBoxColumn;
        private System.Windows.Forms.Button btnClose;
    }
}
