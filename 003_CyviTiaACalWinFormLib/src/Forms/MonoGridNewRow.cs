using System;
using System.Data;
using System.Reflection;
using System.Windows.Forms;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Under Mono a bound DataGridView cannot take a new row (entering its new row adds the row
    /// twice), and never raises DefaultValuesNeeded, RowValidating, RowValidated or UserDeletingRow. There the
    /// grid's own new row is turned off: a click below the last row, or Down on the last row, adds
    /// a row through the binding source with the form's default values, and leaving a row raises
    /// the row validation, going back to the row when the form cancels it; Delete asks the form first.
    /// </summary>
    internal static class MonoGridNewRow
    {
        private static bool adding;

        internal static void Attach(DataGridView grid, BindingSource bindingSource)
        {
            if (Type.GetType("Mono.Runtime") == null) return;
            grid.AllowUserToAddRows = false;
            // The form allows adding rows where it allows deleting them, and switches both.
            grid.AllowUserToAddRowsChanged += (s, e) => grid.AllowUserToAddRows = false;
            grid.MouseDown += (s, e) =>
            {
                // A click in the grid gives it the focus, as on Windows; Mono leaves it where a message box put it, and
                // the forms' row checks and Delete work only while their grid has the focus.
                grid.Focus();
                if (grid.AllowUserToDeleteRows && grid.HitTest(e.X, e.Y).Type == DataGridViewHitTestType.None &&
                    (grid.Rows.Count == 0 || e.Y > grid.GetRowDisplayRectangle(grid.Rows.Count - 1, false).Bottom))
                    AddRow(grid, bindingSource);
            };
            grid.KeyDown += (s, e) =>
            {
                if (grid.AllowUserToDeleteRows && e.KeyCode == Keys.Down && grid.CurrentCell != null && grid.CurrentCell.RowIndex == grid.Rows.Count - 1)
                    AddRow(grid, bindingSource);
                // Mono deletes the selected rows after this without raising UserDeletingRow.
                if (grid.AllowUserToDeleteRows && e.KeyCode == Keys.Delete && !grid.IsCurrentCellInEditMode)
                    foreach (DataGridViewRow row in grid.SelectedRows)
                    {
                        DataGridViewRowCancelEventArgs deleting = new DataGridViewRowCancelEventArgs(row);
                        Raise(grid, "OnUserDeletingRow", deleting);
                        if (deleting.Cancel) { grid.ClearSelection(); break; }
                    }
            };
            grid.RowLeave += (s, e) =>
            {
                if (adding || e.RowIndex < 0 || !grid.IsHandleCreated) return;
                // Checked once the grid has moved, so that a click within the row validates nothing.
                grid.BeginInvoke((MethodInvoker)(() =>
                {
                    if (e.RowIndex < grid.Rows.Count && grid.CurrentCell != null && grid.CurrentCell.RowIndex != e.RowIndex &&
                        !RowValid(grid, e.ColumnIndex, e.RowIndex))
                        grid.CurrentCell = grid[e.ColumnIndex, e.RowIndex];
                }));
            };
        }

        private static bool RowValid(DataGridView grid, int columnIndex, int rowIndex)
        {
            DataGridViewCellCancelEventArgs validating = new DataGridViewCellCancelEventArgs(columnIndex, rowIndex);
            Raise(grid, "OnRowValidating", validating);
            if (!validating.Cancel) Raise(grid, "OnRowValidated", new DataGridViewCellEventArgs(columnIndex, rowIndex));
            return !validating.Cancel;
        }

        private static void Raise(DataGridView grid, string method, EventArgs e)
        {
            typeof(DataGridView).GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(grid, new object[] { e });
        }

        private static void AddRow(DataGridView grid, BindingSource bindingSource)
        {
            try
            {
                if (!grid.EndEdit() || (grid.CurrentCell != null && !RowValid(grid, grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex))) return;
                adding = true;
                DataRowView rowView = ((DataView)bindingSource.List).AddNew();
                // The grid shows the pending row last, where the form's handler expects the new row.
                Raise(grid, "OnDefaultValuesNeeded", new DataGridViewRowEventArgs(grid.Rows[grid.Rows.Count - 1]));
                rowView.EndEdit();
                // The grid miscounts a committed new row, so its rows are rebuilt from the list.
                bindingSource.ResetBindings(false);
                DataGridViewRow row = grid.Rows[bindingSource.IndexOf(rowView)];
                foreach (DataGridViewCell cell in row.Cells)
                    if (cell.Visible) { grid.CurrentCell = cell; break; }
                grid.BeginEdit(true);
            }
            catch (Exception E)
            {
                CyviTia.AddinUtils.ErrorHandler.Handle(E, "", "");
            }
            finally
            {
                adding = false;
            }
        }
    }
}
