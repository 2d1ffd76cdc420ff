using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Data;

namespace CyviTia.ACalWinFormLib.Forms
{
    partial class frmCreateAppointments : Form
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCreateAppointments));
            this.panHeader = new System.Windows.Forms.Panel();
            this.label15 = new System.Windows.Forms.Label();
            this.lblCreatingForYear = new System.Windows.Forms.Label();
            this.panTimetables = new System.Windows.Forms.Panel();
            this.grpTimetable = new System.Windows.Forms.GroupBox();
            this.chkCreateFreePeriods = new System.Windows.Forms.CheckBox();
            this.timetablesDataGridView = new System.Windows.Forms.DataGridView();
            this.Selected = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.TabLabel = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.Entries = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.CreateFreePeriods = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.timetablesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.aCalTimetable = new CyviTia.ACalWinFormLib.Data.ACalTimetable();
            this.lblTimetables = new System.Windows.Forms.Label();
            this.panWholeSchoolInfo = new System.Windows.Forms.Panel();
            this.grpWholeSchoolInformation = new System.Windows.Forms.GroupBox();
            this.btnChangeCalendar = new System.Windows.Forms.Button();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblCurrentCalendar = new System.Windows.Forms.Label();
            this.FlowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.chkTermDates = new System.Windows.Forms.CheckBox();
            this.chkDays = new System.Windows.Forms.CheckBox();
            this.chkEvents = new System.Windows.Forms.CheckBox();
            this.lblWholeSchoolInformation = new System.Windows.Forms.Label();
            this.panel3 = new System.Windows.Forms.Panel();
            this.Cancel_Button = new System.Windows.Forms.Button();
            this.btnHelp = new System.Windows.Forms.Button();
            this.OK_Button = new System.Windows.Forms.Button();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.panHeader.SuspendLayout();
            this.panTimetables.SuspendLayout();
            this.grpTimetable.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesDataGridView)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalTimetable)).BeginInit();
            this.panWholeSchoolInfo.SuspendLayout();
            this.grpWholeSchoolInformation.SuspendLayout();
            this.FlowLayoutPanel1.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // panHeader
            // 
            this.panHeader.BackColor = System.Drawing.Color.White;
            this.panHeader.Controls.Add(this.label15);
            this.panHeader.Dock = System.Windows.Forms.DockStyle.Top;
            this.panHeader.Location = new System.Drawing.Point(10, 10);
            this.panHeader.Name = "panHeader";
            this.panHeader.Size = new System.Drawing.Size(475, 45);
            this.panHeader.TabIndex = 5;
            // 
            // label15
            // 
            this.label15.Dock = System.Windows.Forms.DockStyle.Fill;
            this.label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label15.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(64)))), ((int)(((byte)(0)))));
            this.label15.Location = new System.Drawing.Point(0, 0);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(475, 45);
            this.label15.TabIndex = 0;
            this.label15.Text = "Creating Outlook Appointments";
            this.label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // lblCreatingForYear
            // 
            this.lblCreatingForYear.BackColor = System.Drawing.Color.BlanchedAlmond;
            this.lblCreatingForYear.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblCreatingForYear.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCreatingForYear.Location = new System.Drawing.Point(10, 55);
            this.lblCreatingForYear.Margin = new System.Windows.Forms.Padding(0);
            this.lblCreatingForYear.Name = "lblCreatingForYear";
            this.lblCreatingForYear.Size = new System.Drawing.Size(475, 30);
            this.lblCreatingForYear.TabIndex = 13;
            this.lblCreatingForYear.Text = "for year XXXX/XXXX";
            this.lblCreatingForYear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // panTimetables
            // 
            this.panTimetables.Controls.Add(this.grpTimetable);
            this.panTimetables.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panTimetables.Location = new System.Drawing.Point(10, 287);
            this.panTimetables.Name = "panTimetables";
            this.panTimetables.Padding = new System.Windows.Forms.Padding(0, 0, 0, 10);
            this.panTimetables.Size = new System.Drawing.Size(475, 253);
            this.panTimetables.TabIndex = 18;
            // 
            // grpTimetable
            // 
            this.grpTimetable.BackColor = System.Drawing.Color.White;
            this.grpTimetable.Controls.Add(this.chkCreateFreePeriods);
            this.grpTimetable.Controls.Add(this.timetablesDataGridView);
            this.grpTimetable.Controls.Add(this.lblTimetables);
            this.grpTimetable.Location = new System.Drawing.Point(0, 0);
            this.grpTimetable.Name = "grpTimetable";
            this.grpTimetable.Padding = new System.Windows.Forms.Padding(30, 10, 30, 10);
            this.grpTimetable.Size = new System.Drawing.Size(485, 342);
            this.grpTimetable.TabIndex = 18;
            this.grpTimetable.TabStop = false;
            this.grpTimetable.Text = "Timetables";
            // 
            // chkCreateFreePeriods
            // 
            this.chkCreateFreePeriods.AutoSize = true;
            this.chkCreateFreePeriods.Location = new System.Drawing.Point(97, 62);
            this.chkCreateFreePeriods.Name = "chkCreateFreePeriods";
            this.chkCreateFreePeriods.Size = new System.Drawing.Size(196, 17);
            this.chkCreateFreePeriods.TabIndex = 19;
            this.chkCreateFreePeriods.Text = "Create appointments for free periods";
            this.chkCreateFreePeriods.UseVisualStyleBackColor = true;
            this.chkCreateFreePeriods.CheckedChanged += new System.EventHandler(this.chkCreateFreePeriods_CheckedChanged);
            // 
            // timetablesDataGridView
            // 
            this.timetablesDataGridView.AllowUserToAddRows = false;
            this.timetablesDataGridView.AllowUserToDeleteRows = false;
            this.timetablesDataGridView.AutoGenerateColumns = false;
            this.timetablesDataGridView.BackgroundColor = System.Drawing.Color.White;
            this.timetablesDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.timetablesDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.timetablesDataGridView.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.Selected,
            this.TabLabel,
            this.Entries,
            this.CreateFreePeriods});
            this.timetablesDataGridView.DataSource = this.timetablesBindingSource;
            this.timetablesDataGridView.Location = new System.Drawing.Point(97, 85);
            this.timetablesDataGridView.Name = "timetablesDataGridView";
            this.timetablesDataGridView.RowHeadersVisible = false;
            this.timetablesDataGridView.Size = new System.Drawing.Size(306, 86);
            this.timetablesDataGridView.TabIndex = 18;
            // 
            // Selected
            // 
            this.Selected.DataPropertyName = "Selected";
            this.Selected.HeaderText = "Selected";
            this.Selected.Name = "Selected";
            // 
            // TabLabel
            // 
            this.TabLabel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.TabLabel.DataPropertyName = "TabLabel";
            this.TabLabel.HeaderText = "Timetable";
            this.TabLabel.Name = "TabLabel";
            // 
            // Entries
            // 
            this.Entries.DataPropertyName = "Entries";
            this.Entries.HeaderText = "Entries";
            this.Entries.Name = "Entries";
            // 
            // CreateFreePeriods
            // 
            this.CreateFreePeriods.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.CreateFreePeriods.DataPropertyName = "CreateFreePeriods";
            this.CreateFreePeriods.HeaderText = "Create Free Periods";
            this.CreateFreePeriods.Name = "CreateFreePeriods";
            this.CreateFreePeriods.Visible = false;
            // 
            // timetablesBindingSource
            // 
            this.timetablesBindingSource.DataMember = "Timetables";
            this.timetablesBindingSource.DataSource = this.aCalTimetable;
            // 
            // aCalTimetable
            // 
            this.aCalTimetable.DataSetName = "ACalTimetable";
            this.aCalTimetable.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema;
            // 
            // lblTimetables
            // 
            this.lblTimetables.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblTimetables.Location = new System.Drawing.Point(30, 23);
            this.lblTimetables.Name = "lblTimetables";
            this.lblTimetables.Size = new System.Drawing.Size(425, 36);
            this.lblTimetables.TabIndex = 18;
            this.lblTimetables.Text = "The list below shows the calendars that have timetables associated with them. \r\nT" +
    "ick the ones in which you want to create entries now.";
            // 
            // panWholeSchoolInfo
            // 
            this.panWholeSchoolInfo.Controls.Add(this.grpWholeSchoolInformation);
            this.panWholeSchoolInfo.Dock = System.Windows.Forms.DockStyle.Top;
            this.panWholeSchoolInfo.Location = new System.Drawing.Point(10, 85);
            this.panWholeSchoolInfo.Name = "panWholeSchoolInfo";
            this.panWholeSchoolInfo.Padding = new System.Windows.Forms.Padding(0, 10, 0, 10);
            this.panWholeSchoolInfo.Size = new System.Drawing.Size(475, 202);
            this.panWholeSchoolInfo.TabIndex = 19;
            // 
            // grpWholeSchoolInformation
            // 
            this.grpWholeSchoolInformation.BackColor = System.Drawing.Color.White;
            this.grpWholeSchoolInformation.Controls.Add(this.btnChangeCalendar);
            this.grpWholeSchoolInformation.Controls.Add(this.panel2);
            this.grpWholeSchoolInformation.Controls.Add(this.panel1);
            this.grpWholeSchoolInformation.Controls.Add(this.lblCurrentCalendar);
            this.grpWholeSchoolInformation.Controls.Add(this.FlowLayoutPanel1);
            this.grpWholeSchoolInformation.Controls.Add(this.lblWholeSchoolInformation);
            this.grpWholeSchoolInformation.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpWholeSchoolInformation.Location = new System.Drawing.Point(0, 10);
            this.grpWholeSchoolInformation.Margin = new System.Windows.Forms.Padding(10, 20, 10, 10);
            this.grpWholeSchoolInformation.Name = "grpWholeSchoolInformation";
            this.grpWholeSchoolInformation.Padding = new System.Windows.Forms.Padding(50, 10, 50, 10);
            this.grpWholeSchoolInformation.Size = new System.Drawing.Size(475, 182);
            this.grpWholeSchoolInformation.TabIndex = 15;
            this.grpWholeSchoolInformation.TabStop = false;
            this.grpWholeSchoolInformation.Text = "Whole school information";
            // 
            // btnChangeCalendar
            // 
            this.btnChangeCalendar.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnChangeCalendar.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnChangeCalendar.Location = new System.Drawing.Point(106, 119);
            this.btnChangeCalendar.Name = "btnChangeCalendar";
            this.btnChangeCalendar.Size = new System.Drawing.Size(267, 23);
            this.btnChangeCalendar.TabIndex = 17;
            this.btnChangeCalendar.Text = "Change calendar";
            this.btnChangeCalendar.UseVisualStyleBackColor = true;
            this.btnChangeCalendar.Click += new System.EventHandler(this.btnChangeCalendar_Click);
            // 
            // panel2
            // 
            this.panel2.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel2.Location = new System.Drawing.Point(373, 119);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(52, 23);
            this.panel2.TabIndex = 19;
            // 
            // panel1
            // 
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(50, 119);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(56, 23);
            this.panel1.TabIndex = 18;
            // 
            // lblCurrentCalendar
            // 
            this.lblCurrentCalendar.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblCurrentCalendar.Location = new System.Drawing.Point(50, 94);
            this.lblCurrentCalendar.Name = "lblCurrentCalendar";
            this.lblCurrentCalendar.Size = new System.Drawing.Size(375, 25);
            this.lblCurrentCalendar.TabIndex = 16;
            this.lblCurrentCalendar.Text = "Appointments will be made in ";
            this.lblCurrentCalendar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // FlowLayoutPanel1
            // 
            this.FlowLayoutPanel1.Controls.Add(this.chkTermDates);
            this.FlowLayoutPanel1.Controls.Add(this.chkDays);
            this.FlowLayoutPanel1.Controls.Add(this.chkEvents);
            this.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.FlowLayoutPanel1.Location = new System.Drawing.Point(50, 23);
            this.FlowLayoutPanel1.Name = "FlowLayoutPanel1";
            this.FlowLayoutPanel1.Padding = new System.Windows.Forms.Padding(60, 0, 60, 0);
            this.FlowLayoutPanel1.Size = new System.Drawing.Size(375, 71);
            this.FlowLayoutPanel1.TabIndex = 12;
            // 
            // chkTermDates
            // 
            this.chkTermDates.AutoSize = true;
            this.chkTermDates.Location = new System.Drawing.Point(63, 3);
            this.chkTermDates.Name = "chkTermDates";
            this.chkTermDates.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.chkTermDates.Size = new System.Drawing.Size(82, 17);
            this.chkTermDates.TabIndex = 5;
            this.chkTermDates.Text = "Term dates";
            this.chkTermDates.UseVisualStyleBackColor = true;
            // 
            // chkDays
            // 
            this.chkDays.AutoSize = true;
            this.chkDays.Location = new System.Drawing.Point(63, 26);
            this.chkDays.Name = "chkDays";
            this.chkDays.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.chkDays.Size = new System.Drawing.Size(53, 17);
            this.chkDays.TabIndex = 6;
            this.chkDays.Text = "Days";
            this.chkDays.UseVisualStyleBackColor = true;
            // 
            // chkEvents
            // 
            this.chkEvents.AutoSize = true;
            this.chkEvents.Location = new System.Drawing.Point(63, 49);
            this.chkEvents.Name = "chkEvents";
            this.chkEvents.Padding = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.chkEvents.Size = new System.Drawing.Size(62, 17);
            this.chkEvents.TabIndex = 6;
            this.chkEvents.Text = "Events";
            this.chkEvents.UseVisualStyleBackColor = true;
            // 
            // lblWholeSchoolInformation
            // 
            this.lblWholeSchoolInformation.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.lblWholeSchoolInformation.Location = new System.Drawing.Point(50, 142);
            this.lblWholeSchoolInformation.Name = "lblWholeSchoolInformation";
            this.lblWholeSchoolInformation.Size = new System.Drawing.Size(375, 30);
            this.lblWholeSchoolInformation.TabIndex = 20;
            this.lblWholeSchoolInformation.Text = "Items of whole-school information can be saved to any calendar to which you have a" +
    "ccess and which is licenced.";
            this.lblWholeSchoolInformation.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.Cancel_Button);
            this.panel3.Controls.Add(this.btnHelp);
            this.panel3.Controls.Add(this.OK_Button);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(10, 479);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(475, 61);
            this.panel3.TabIndex = 19;
            // 
            // Cancel_Button
            // 
            this.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.Cancel_Button.Location = new System.Drawing.Point(245, 33);
            this.Cancel_Button.Name = "Cancel_Button";
            this.Cancel_Button.Size = new System.Drawing.Size(110, 23);
            this.Cancel_Button.TabIndex = 4;
            this.Cancel_Button.Text = "Cancel";
            this.Cancel_Button.Click += new System.EventHandler(this.Cancel_Button_Click);
            // 
            // btnHelp
            // 
            this.btnHelp.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnHelp.Location = new System.Drawing.Point(124, 33);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(107, 23);
            this.btnHelp.TabIndex = 3;
            this.btnHelp.Text = "&Help";
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // OK_Button
            // 
            this.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.OK_Button.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.OK_Button.Location = new System.Drawing.Point(124, 4);
            this.OK_Button.Name = "OK_Button";
            this.OK_Button.Size = new System.Drawing.Size(231, 25);
            this.OK_Button.TabIndex = 1;
            this.OK_Button.Text = "Create appointments";
            this.OK_Button.Click += new System.EventHandler(this.OK_Button_Click);
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.DataPropertyName = "TabLabel";
            this.dataGridViewTextBoxColumn1.HeaderText = "TabLabel";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.DataPropertyName = "Entries";
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Red;
            dataGridViewCellStyle4.Format = "(# entries)";
            dataGridViewCellStyle4.NullValue = null;
            this.dataGridViewTextBoxColumn2.DefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridViewTextBoxColumn2.HeaderText = "Entries";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.ReadOnly = true;
            // 
            // frmCreateAppointments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(495, 550);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panTimetables);
            this.Controls.Add(this.panWholeSchoolInfo);
            this.Controls.Add(this.lblCreatingForYear);
            this.Controls.Add(this.panHeader);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmCreateAppointments";
            this.Padding = new System.Windows.Forms.Padding(10);
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Academic Calendar";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmCreateAppointments_FormClosing);
            this.Load += new System.EventHandler(this.frmCreateAppointments_Load);
            this.panHeader.ResumeLayout(false);
            this.panTimetables.ResumeLayout(false);
            this.grpTimetable.ResumeLayout(false);
            this.grpTimetable.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesDataGridView)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.timetablesBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.aCalTimetable)).EndInit();
            this.panWholeSchoolInfo.ResumeLayout(false);
            this.grpWholeSchoolInformation.ResumeLayout(false);
            this.FlowLayoutPanel1.ResumeLayout(false);
            this.FlowLayoutPanel1.PerformLayout();
            this.panel3.ResumeLayout(false);
            this.ResumeLayout(false);

        }


        #endregion

        private System.Windows.Forms.Panel panHeader;
        internal System.Windows.Forms.GroupBox grpWholeSchoolInformation;
        public System.Windows.Forms.Label lblCreatingForYear;
        internal Label lblCurrentCalendar;
        internal System.Windows.Forms.FlowLayoutPanel FlowLayoutPanel1;
        internal System.Windows.Forms.Button btnChangeCalendar;
        private Panel panTimetables;
        private Panel panWholeSchoolInfo;
        private GroupBox grpTimetable;
        public Label lblTimetables;
        private Panel panel2;
        private Panel panel1;
        private Label lblWholeSchoolInformation;
        private DataGridView timetablesDataGridView;
        private BindingSource timetablesBindingSource;
        private ACalTimetable aCalTimetable;
        private Panel panel3;
        internal Button Cancel_Button;
        internal Button btnHelp;
        internal Button OK_Button;
        private Label label15;
        private DataGridViewCheckBoxColumn Selected;
        private DataGridViewTextBoxColumn TabLabel;
        private DataGridViewTextBoxColumn Entries;
        private DataGridViewCheckBoxColumn CreateFreePeriods;
        public CheckBox chkTermDates;
        public CheckBox chkDays;
        public CheckBox chkEvents;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        public CheckBox chkCreateFreePeriods;
    }
}
