namespace CyviTia.ACalWinFormLib.Forms
{
    partial class frmTimetableView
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTimetableView));
            this.panTermViewTop = new System.Windows.Forms.Panel();
            this.btnClose = new System.Windows.Forms.Button();
            this.lblFilterDescription = new System.Windows.Forms.Label();
            this.tabControlAdv1 = new Syncfusion.Windows.Forms.Tools.TabControlAdv();
            this.tabPageAdv1 = new Syncfusion.Windows.Forms.Tools.TabPageAdv();
            this.tabPageAdv2 = new Syncfusion.Windows.Forms.Tools.TabPageAdv();
            this.panFilterOptions = new System.Windows.Forms.Panel();
            this.optFilter = new System.Windows.Forms.RadioButton();
            this.optAppointments = new System.Windows.Forms.RadioButton();
            this.optAll = new System.Windows.Forms.RadioButton();
            this.panFlowLayoutContainer = new System.Windows.Forms.Panel();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.panTermViewBottom = new System.Windows.Forms.Panel();
            this.appointmentsDataGridView = new System.Windows.Forms.DataGridView();
            this.aCalDummyData = new CyviTia.ACalWinFormLib.Data.ACalDummyData();
            this.appointmentsBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.dayTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.termTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dateAndTimeTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.subjectTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.locationTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.notesTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.entryIDTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.categoryColourTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.mainCategoryTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.allDayCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.tTSlotCheckBoxColumn = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.panTermViewTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tabControlAdv1)).BeginInit();
            this.tabControlAdv1.SuspendLayout();
            this.panFilterOptions.SuspendLayout();
            this.panFlowLayoutContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.appointmentsDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalDummyData)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.appointmentsBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // panTermViewTop
            // 
            this.panTermViewTop.BackColor = System.Drawing.Color.SteelBlue;
            this.panTermViewTop.Controls.Add(this.btnClose);
            this.panTermViewTop.Controls.Add(this.lblFilterDescription);
            this.panTermViewTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.panTermViewTop.Location = new System.Drawing.Point(0, 0);
            this.panTermViewTop.Name = "panTermViewTop";
            this.panTermViewTop.Size = new System.Drawing.Size(979, 22);
            this.panTermViewTop.TabIndex = 5;
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Location = new System.Drawing.Point(941, 3);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(26, 23);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "&X";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // lblFilterDescription
            // 
            this.lblFilterDescription.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblFilterDescription.ForeColor = System.Drawing.Color.White;
            this.lblFilterDescription.Location = new System.Drawing.Point(0, 0);
            this.lblFilterDescription.Name = "lblFilterDescription";
            this.lblFilterDescription.Size = new System.Drawing.Size(979, 22);
            this.lblFilterDescription.TabIndex = 1;
            this.lblFilterDescription.Text = "Filter description";
            this.lblFilterDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // tabControlAdv1
            // 
            this.tabControlAdv1.ActiveTabColor = System.Drawing.Color.White;
            this.tabControlAdv1.ActiveTabForeColor = System.Drawing.Color.SteelBlue;
            this.tabControlAdv1.BeforeTouchSize = new System.Drawing.Size(979, 31);
            // 
            // 
            // 
            this.tabControlAdv1.CloseButtonForeColor = System.Drawing.Color.Empty;
            this.tabControlAdv1.CloseButtonHoverForeColor = System.Drawing.Color.Empty;
            this.tabControlAdv1.CloseButtonPressedForeColor = System.Drawing.Color.Empty;
            this.tabControlAdv1.Controls.Add(this.tabPageAdv1);
            this.tabControlAdv1.Controls.Add(this.tabPageAdv2);
            this.tabControlAdv1.Dock = System.Windows.Forms.DockStyle.Top;
            this.tabControlAdv1.InactiveTabColor = System.Drawing.Color.SteelBlue;
            this.tabControlAdv1.InActiveTabForeColor = System.Drawing.Color.White;
            this.tabControlAdv1.Location = new System.Drawing.Point(0, 22);
            this.tabControlAdv1.Name = "tabControlAdv1";
            this.tabControlAdv1.SeparatorColor = System.Drawing.SystemColors.ControlDark;
            this.tabControlAdv1.ShowSeparator = false;
            this.tabControlAdv1.Size = new System.Drawing.Size(979, 31);
            this.tabControlAdv1.TabIndex = 12;
            this.tabControlAdv1.TabPanelBackColor = System.Drawing.Color.SteelBlue;
            this.tabControlAdv1.TabStyle = typeof(Syncfusion.Windows.Forms.Tools.TabRenderer2D);
            this.tabControlAdv1.SelectedIndexChanged += new System.EventHandler(this.tabControlAdv1_SelectedIndexChanged);
            // 
            // tabPageAdv1
            // 
            this.tabPageAdv1.BackColor = System.Drawing.Color.White;
            this.tabPageAdv1.Image = null;
            this.tabPageAdv1.ImageSize = new System.Drawing.Size(16, 16);
            this.tabPageAdv1.Location = new System.Drawing.Point(1, 22);
            this.tabPageAdv1.Name = "tabPageAdv1";
            this.tabPageAdv1.ShowCloseButton = true;
            this.tabPageAdv1.Size = new System.Drawing.Size(976, 7);
            this.tabPageAdv1.TabIndex = 1;
            this.tabPageAdv1.Text = "tabPageAdv1";
            this.tabPageAdv1.ThemesEnabled = false;
            // 
            // tabPageAdv2
            // 
            this.tabPageAdv2.Image = null;
            this.tabPageAdv2.ImageSize = new System.Drawing.Size(16, 16);
            this.tabPageAdv2.Location = new System.Drawing.Point(1, 22);
            this.tabPageAdv2.Name = "tabPageAdv2";
            this.tabPageAdv2.ShowCloseButton = true;
            this.tabPageAdv2.Size = new System.Drawing.Size(976, 7);
            this.tabPageAdv2.TabIndex = 2;
            this.tabPageAdv2.Text = "tabPageAdv2";
            this.tabPageAdv2.ThemesEnabled = false;
            // 
            // panFilterOptions
            // 
            this.panFilterOptions.BackColor = System.Drawing.Color.White;
            this.panFilterOptions.Controls.Add(this.optFilter);
            this.panFilterOptions.Controls.Add(this.optAppointments);
            this.panFilterOptions.Controls.Add(this.optAll);
            this.panFilterOptions.Dock = System.Windows.Forms.DockStyle.Top;
            this.panFilterOptions.Location = new System.Drawing.Point(0, 53);
            this.panFilterOptions.Name = "panFilterOptions";
            this.panFilterOptions.Size = new System.Drawing.Size(979, 36);
            this.panFilterOptions.TabIndex = 13;
            // 
            // optFilter
            // 
            this.optFilter.AutoSize = true;
            this.optFilter.Location = new System.Drawing.Point(274, 7);
            this.optFilter.Name = "optFilter";
            this.optFilter.Size = new System.Drawing.Size(105, 17);
            this.optFilter.TabIndex = 2;
            this.optFilter.TabStop = true;
            this.optFilter.Text = "Filter by &category";
            this.optFilter.UseVisualStyleBackColor = true;
            this.optFilter.CheckedChanged += new System.EventHandler(this.Option_CheckedChanged);
            // 
            // optAppointments
            // 
            this.optAppointments.AutoSize = true;
            this.optAppointments.Location = new System.Drawing.Point(90, 7);
            this.optAppointments.Name = "optAppointments";
            this.optAppointments.Size = new System.Drawing.Size(178, 17);
            this.optAppointments.TabIndex = 1;
            this.optAppointments.TabStop = true;
            this.optAppointments.Text = "Show only existing a&ppointments";
            this.optAppointments.UseVisualStyleBackColor = true;
            this.optAppointments.CheckedChanged += new System.EventHandler(this.Option_CheckedChanged);
            // 
            // optAll
            // 
            this.optAll.AutoSize = true;
            this.optAll.Location = new System.Drawing.Point(4, 7);
            this.optAll.Name = "optAll";
            this.optAll.Size = new System.Drawing.Size(65, 17);
            this.optAll.TabIndex = 0;
            this.optAll.TabStop = true;
            this.optAll.Text = "Show &all";
            this.optAll.UseVisualStyleBackColor = true;
            this.optAll.CheckedChanged += new System.EventHandler(this.Option_CheckedChanged);
            // 
            // panFlowLayoutContainer
            // 
            this.panFlowLayoutContainer.AutoSize = true;
            this.panFlowLayoutContainer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.panFlowLayoutContainer.BackColor = System.Drawing.Color.White;
            this.panFlowLayoutContainer.Controls.Add(this.flowLayoutPanel1);
            this.panFlowLayoutContainer.Dock = System.Windows.Forms.DockStyle.Top;
            this.panFlowLayoutContainer.Location = new System.Drawing.Point(0, 89);
            this.panFlowLayoutContainer.Name = "panFlowLayoutContainer";
            this.panFlowLayoutContainer.Size = new System.Drawing.Size(979, 0);
            this.panFlowLayoutContainer.TabIndex = 14;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(979, 0);
            this.flowLayoutPanel1.TabIndex = 0;
            // 
            // panTermViewBottom
            // 
            this.panTermViewBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panTermViewBottom.Location = new System.Drawing.Point(0, 645);
            this.panTermViewBottom.Name = "panTermViewBottom";
            this.panTermViewBottom.Size = new System.Drawing.Size(979, 35);
            this.panTermViewBottom.TabIndex = 15;
            // 
            // appointmentsDataGridView
            // 
            this.appointmentsDataGridView.AllowUserToAddRows = false;
            this.appointmentsDataGridView.AutoGenerateColumns = false;
            this.appointmentsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.appointmentsDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dayTextBoxColumn,
            this.termTextBoxColumn,
            this.dateAndTimeTextBoxColumn,
            this.subjectTextBoxColumn,
            this.locationTextBoxColumn,
            this.notesTextBoxColumn,
            this.entryIDTextBoxColumn,
            this.categoryColourTextBoxColumn,
            this.mainCategoryTextBoxColumn,
            this.allDayCheckBoxColumn,
            this.tTSlotCheckBoxColumn});
            this.appointmentsDataGridView.DataSource = this.appointmentsBindingSource;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.appointmentsDataGridView.DefaultCellStyle = dataGridViewCellStyle1;
            this.appointmentsDataGridView.Dock = System.Windows.Forms.DockStyle.Fill;
            this.appointmentsDataGridView.Location = new System.Drawing.Point(0, 89);
            this.appointmentsDataGridView.Name = "appointmentsDataGridView";
            this.appointmentsDataGridView.ReadOnly = true;
            this.appointmentsDataGridView.RowHeadersVisible = false;
            this.appointmentsDataGridView.Size = new System.Drawing.Size(979, 556);
            this.appointmentsDataGridView.TabIndex = 16;
            this.appointmentsDataGridView.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.appointmentsDataGridView_CellDoubleClick);
            this.appointmentsDataGridView.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.appointmentsDataGridView_CellFormatting);
            this.appointmentsDataGridView.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.appointmentsDataGridView_CellPainting);
            // 
            // aCalDummyData
            // 
            this.aCalDummyData.DataSetName = "ACalDummyData";
            this.aCalDummyData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // appointmentsBindingSource
            // 
            this.appointmentsBindingSource.DataMember = "Appointments";
            this.appointmentsBindingSource.DataSource = this.aCalDummyData;
            // 
            // dayTextBoxColumn
            // 
            this.dayTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.DisplayedCells;
            this.dayTextBoxColumn.DataPropertyName = "Day";
            this.dayTextBoxColumn.HeaderText = "Day";
            this.dayTextBoxColumn.Name = "dayTextBoxColumn";
            this.dayTextBoxColumn.ReadOnly = true;
            this.dayTextBoxColumn.Width = 51;
            // 
            // termTextBoxColumn
            // 
            this.termTextBoxColumn.DataPropertyName = "Term";
            this.termTextBoxColumn.HeaderText = "Term";
            this.termTextBoxColumn.Name = "termTextBoxColumn";
            this.termTextBoxColumn.ReadOnly = true;
            this.termTextBoxColumn.Visible = false;
            // 
            // dateAndTimeTextBoxColumn
            // 
            this.dateAndTimeTextBoxColumn.DataPropertyName = "DateAndTime";
            dataGridViewCellStyle2.Format = "t";
            dataGridViewCellStyle2.NullValue = null;
            this.dateAndTimeTextBoxColumn.DefaultCellStyle = dataGridViewCellStyle2;
            this.dateAndTimeTextBoxColumn.HeaderText = "Time";
            this.dateAndTimeTextBoxColumn.Name = "dateAndTimeTextBoxColumn";
            this.dateAndTimeTextBoxColumn.ReadOnly = true;
            // 
            // subjectTextBoxColumn
            // 
            this.subjectTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.subjectTextBoxColumn.DataPropertyName = "Subject";
            this.subjectTextBoxColumn.HeaderText = "Subject";
            this.subjectTextBoxColumn.Name = "subjectTextBoxColumn";
            this.subjectTextBoxColumn.ReadOnly = true;
            // 
            // locationTextBoxColumn
            // 
            this.locationTextBoxColumn.DataPropertyName = "Location";
            this.locationTextBoxColumn.HeaderText = "Location";
            this.locationTextBoxColumn.Name = "locationTextBoxColumn";
            this.locationTextBoxColumn.ReadOnly = true;
            // 
            // notesTextBoxColumn
            // 
            this.notesTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.notesTextBoxColumn.DataPropertyName = "Notes";
            this.notesTextBoxColumn.HeaderText = "Notes";
            this.notesTextBoxColumn.Name = "notesTextBoxColumn";
            this.notesTextBoxColumn.ReadOnly = true;
            // 
            // entryIDTextBoxColumn
            // 
            this.entryIDTextBoxColumn.DataPropertyName = "EntryID";
            this.entryIDTextBoxColumn.HeaderText = "EntryID";
            this.entryIDTextBoxColumn.Name = "entryIDTextBoxColumn";
            this.entryIDTextBoxColumn.ReadOnly = true;
            this.entryIDTextBoxColumn.Visible = false;
            // 
            // categoryColourTextBoxColumn
            // 
            this.categoryColourTextBoxColumn.DataPropertyName = "Colour";
            this.categoryColourTextBoxColumn.HeaderText = "Colour";
            this.categoryColourTextBoxColumn.Name = "categoryColourTextBoxColumn";
            this.categoryColourTextBoxColumn.ReadOnly = true;
            this.categoryColourTextBoxColumn.Visible = false;
            // 
            // mainCategoryTextBoxColumn
            // 
            this.mainCategoryTextBoxColumn.DataPropertyName = "MainCategory";
            this.mainCategoryTextBoxColumn.HeaderText = "MainCategory";
            this.mainCategoryTextBoxColumn.Name = "mainCategoryTextBoxColumn";
            this.mainCategoryTextBoxColumn.ReadOnly = true;
            this.mainCategoryTextBoxColumn.Visible = false;
            // 
            // allDayCheckBoxColumn
            // 
            this.allDayCheckBoxColumn.DataPropertyName = "AllDay";
            this.allDayCheckBoxColumn.HeaderText = "AllDay";
            this.allDayCheckBoxColumn.Name = "allDayCheckBoxColumn";
            this.allDayCheckBoxColumn.ReadOnly = true;
            this.allDayCheckBoxColumn.Visible = false;
            // 
            // tTSlotCheckBoxColumn
            // 
            this.tTSlotCheckBoxColumn.DataPropertyName = "TTSlot";
            this.tTSlotCheckBoxColumn.HeaderText = "TTSlot";
            this.tTSlotCheckBoxColumn.Name = "tTSlotCheckBoxColumn";
            this.tTSlotCheckBoxColumn.ReadOnly = true;
            this.tTSlotCheckBoxColumn.Visible = false;
            // 
            // frmTimetableView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(979, 680);
            this.Controls.Add(this.appointmentsDataGridView);
            this.Controls.Add(this.panTermViewBottom);
            this.Controls.Add(this.panFlowLayoutContainer);
            this.Controls.Add(this.panFilterOptions);
            this.Controls.Add(this.tabControlAdv1);
            this.Controls.Add(this.panTermViewTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "frmTimetableView";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = " ";
            this.Load += new System.EventHandler(this.frmTimetableView_Load);
            this.panTermViewTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tabControlAdv1)).EndInit();
            this.tabControlAdv1.ResumeLayout(false);
            this.panFilterOptions.ResumeLayout(false);
            this.panFilterOptions.PerformLayout();
            this.panFlowLayoutContainer.ResumeLayout(false);
            this.panFlowLayoutContainer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.appointmentsDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalDummyData)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.appointmentsBindingSource)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private System.Windows.Forms.Panel panTermViewTop;
        private System.Windows.Forms.Label lblFilterDescription;
        private Syncfusion.Windows.Forms.Tools.TabControlAdv tabControlAdv1;
        private Syncfusion.Windows.Forms.Tools.TabPageAdv tabPageAdv1;
        private Syncfusion.Windows.Forms.Tools.TabPageAdv tabPageAdv2;
        private System.Windows.Forms.Panel panFilterOptions;
        private System.Windows.Forms.RadioButton optFilter;
        private System.Windows.Forms.RadioButton optAppointments;
        private System.Windows.Forms.RadioButton optAll;
        private System.Windows.Forms.Panel panFlowLayoutContainer;
        private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
        private System.Windows.Forms.Panel panTermViewBottom;
        private System.Windows.Forms.DataGridView appointmentsDataGridView;
        private CyviTia.ACalWinFormLib.Data.ACalDummyData aCalDummyData;
        private System.Windows.Forms.BindingSource appointmentsBindingSource;
        public System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.DataGridViewTextBoxColumn dayTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn termTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn dateAndTimeTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn subjectTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn locationTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn notesTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn entryIDTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn categoryColourTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn mainCategoryTextBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn allDayCheckBoxColumn;
        private System.Windows.Forms.DataGridViewCheckBoxColumn tTSlotCheckBoxColumn;
    }
}
