using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Logic;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// The grid of the appointments found by Reschedule. In step 2 the user selects the rows whose
    /// content is to move, points at the first row to receive it (green, or red where content
    /// would be overwritten) and double-clicks; step 3 previews the changed rows in light blue
    /// until they are saved to Outlook or the form is cancelled.
    /// </summary>
    public partial class frmReschedule : Form
    {
        /// <summary>
        /// The rows selected before the latest change of selection. The first click of the
        /// double-click on the target row selects that row, so this still holds the rows whose
        /// content is to move.
        /// </summary>
        internal List<DataGridViewRow> previousSelection = new List<DataGridViewRow>();
        private List<DataGridViewRow> currentSelection = new List<DataGridViewRow>();
        private int rowUnderMouse = -1;

        private static readonly Color receivingColour = Color.LightGreen;
        private static readonly Color overwrittenColour = Color.LightCoral;
        private static readonly Color changedColour = Color.LightBlue;

        public frmReschedule()
        {
            InitializeComponent();
            // Mono raises SelectionChanged for each row a click deselects or selects (and none for the first
            // row selected), so there the rows selected before a click are kept when the mouse goes down
            // and not changed while it is down.
            if (Type.GetType("Mono.Runtime") != null) apptsToRescheduleDataGridView.MouseDown += apptsToRescheduleDataGridView_MouseDown;
        }

        private void apptsToRescheduleDataGridView_MouseDown(object sender, MouseEventArgs e)
        {
            // The second click of a double-click leaves the rows of the first.
            if (Reschedule.CurrentStep != Reschedule.RescheduleStep.Step2 || e.Clicks != 1) return;
            previousSelection = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in apptsToRescheduleDataGridView.SelectedRows)
            {
                previousSelection.Add(row);
            }
        }

        private void apptsToRescheduleDataGridView_SelectionChanged(object sender, EventArgs e)
        {
            if (Reschedule.CurrentStep != Reschedule.RescheduleStep.Step2) return;
            if (Type.GetType("Mono.Runtime") == null || Control.MouseButtons == MouseButtons.None) previousSelection = currentSelection;
            currentSelection = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in apptsToRescheduleDataGridView.SelectedRows)
            {
                currentSelection.Add(row);
            }
        }

        private void apptsToRescheduleDataGridView_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (Reschedule.CurrentStep != Reschedule.RescheduleStep.Step2) return;
            rowUnderMouse = e.RowIndex;
            apptsToRescheduleDataGridView.Invalidate();
        }

        private void apptsToRescheduleDataGridView_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (Reschedule.CurrentStep != Reschedule.RescheduleStep.Step2) return;
            if (e.RowIndex < 0 || previousSelection.Count == 0) return;
            // The receiving rows must all lie within the grid.
            if (e.RowIndex + previousSelection.Count > apptsToRescheduleDataGridView.Rows.Count)
            {
                MessageBox.Show("There are not enough appointments below this one to receive the content of the " + previousSelection.Count + " selected appointments.", "ACal Reschedule");
                return;
            }
            rowUnderMouse = -1;
            Reschedule.MoveContentInPreviewGrid(e.RowIndex);
            btnSave.Enabled = true;
        }

        private void apptsToRescheduleDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0) return;
            DataGridViewRow row = apptsToRescheduleDataGridView.Rows[e.RowIndex];
            if (Reschedule.CurrentStep == Reschedule.RescheduleStep.Step2)
            {
                if (rowUnderMouse < 0 || row.Selected) return;
                if (e.RowIndex >= rowUnderMouse && e.RowIndex < rowUnderMouse + currentSelection.Count)
                {
                    e.CellStyle.BackColor = Reschedule.RowHasContent(e.RowIndex) ? overwrittenColour : receivingColour;
                }
            }
            else if (Reschedule.CurrentStep == Reschedule.RescheduleStep.Step3)
            {
                DataRowView rowView = row.DataBoundItem as DataRowView;
                if (rowView != null && rowView.Row.RowState == DataRowState.Modified)
                {
                    e.CellStyle.BackColor = changedColour;
                }
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            Reschedule.SaveChangesToOutlook();
            this.Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void btnHelp_Click(object sender, EventArgs e)
        {
            ACalHelp.ShowWebPage(ACalHelp.ACalWebPage.Reschedule);
        }
    }
}
