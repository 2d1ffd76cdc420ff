namespace CyviTia.ACalWinFormLib.Forms
{
    partial class frmReschedule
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.label1 = new System.Windows.Forms.Label();
            this.apptsToRescheduleBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.apptsToRescheduleDataGridView = new System.Windows.Forms.DataGridView();
            this.dateTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.subjectTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.contentTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.apptsToRescheduleBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.apptsToRescheduleDataGridView)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(760, 190);
            this.label1.TabIndex = 0;
            // 
            // apptsToRescheduleDataGridView
            // 
            this.apptsToRescheduleDataGridView.AllowUserToAddRows = false;
            this.apptsToRescheduleDataGridView.AllowUserToDeleteRows = false;
            this.apptsToRescheduleDataGridView.AllowUserToOrderColumns = false;
            this.apptsToRescheduleDataGridView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.apptsToRescheduleDataGridView.AutoGenerateColumns = false;
            this.apptsToRescheduleDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.apptsToRescheduleDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dateTextBoxColumn,
            this.subjectTextBoxColumn,
            this.contentTextBoxColumn});
            this.apptsToRescheduleDataGridView.DataSource = this.apptsToRescheduleBindingSource;
            this.apptsToRescheduleDataGridView.Location = new System.Drawing.Point(12, 205);
            this.apptsToRescheduleDataGridView.MultiSelect = true;
            this.apptsToRescheduleDataGridView.Name = "apptsToRescheduleDataGridView";
            this.apptsToRescheduleDataGridView.ReadOnly = true;
            this.apptsToRescheduleDataGridView.RowHeadersVisible = false;
            this.apptsToRescheduleDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.apptsToRescheduleDataGridView.Size = new System.Drawing.Size(760, 300);
            this.apptsToRescheduleDataGridView.TabIndex = 1;
            this.apptsToRescheduleDataGridView.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.apptsToRescheduleDataGridView_CellDoubleClick);
            this.apptsToRescheduleDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.apptsToRescheduleDataGridView_CellFormatting);
            this.apptsToRescheduleDataGridView.CellMouseEnter += new System.Windows.Forms.DataGridViewCellEventHandler(this.apptsToRescheduleDataGridView_CellMouseEnter);
            this.apptsToRescheduleDataGridView.SelectionChanged += new System.EventHandler(this.apptsToRescheduleDataGridView_SelectionChanged);
            // 
            // dateTextBoxColumn
            // 
            this.dateTextBoxColumn.DataPropertyName = "Date";
            dataGridViewCellStyle1.Format = "ddd d MMM yyyy HH:mm";
            this.dateTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle1;
            this.dateTextBoxColumn.HeaderText = "Date";
            this.dateTextBoxColumn.Name = "dateTextBoxColumn";
            this.dateTextBoxColumn.ReadOnly = true;
            this.dateTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.dateTextBoxColumn.Width = 150;
            // 
            // subjectTextBoxColumn
            // 
            this.subjectTextBoxColumn.DataPropertyName = "Subject";
            this.subjectTextBoxColumn.HeaderText = "Subject";
            this.subjectTextBoxColumn.Name = "subjectTextBoxColumn";
            this.subjectTextBoxColumn.ReadOnly = true;
            this.subjectTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            this.subjectTextBoxColumn.Width = 250;
            // 
            // contentTextBoxColumn
            // 
            this.contentTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.contentTextBoxColumn.DataPropertyName = "Content";
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.contentTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle2;
            this.contentTextBoxColumn.HeaderText = "Content";
            this.contentTextBoxColumn.Name = "contentTextBoxColumn";
            this.contentTextBoxColumn.ReadOnly = true;
            this.contentTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // btnSave
            // 
            this.btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSave.Enabled = false;
            this.btnSave.Location = new System.Drawing.Point(532, 515);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(160, 25);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "Save Changes To Outlook";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.Location = new System.Drawing.Point(697, 515);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 25);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnHelp
            // 
            this.btnHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnHelp.Location = new System.Drawing.Point(12, 515);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(75, 25);
            this.btnHelp.TabIndex = 4;
            this.btnHelp.Text = "Help";
            this.btnHelp.UseVisualStyleBackColor = true;
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // frmReschedule
            // 
            this.ClientSize = new System.Drawing.Size(784, 552);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.apptsToRescheduleDataGridView);
            this.Controls.Add(this.label1);
            this.Name = "frmReschedule";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ACal Reschedule";
            ((System.ComponentModel.ISupportInitialize)(this.apptsToRescheduleBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.apptsToRescheduleDataGridView)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal System.Windows.Forms.Label label1;
        internal System.Windows.Forms.BindingSource apptsToRescheduleBindingSource;
        internal System.Windows.Forms.DataGridView apptsToRescheduleDataGridView;
        private System.Windows.Forms.DataGridViewTextBoxColumn dateTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn subjectTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn contentTextBoxColumn;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnHelp;
    }
}
