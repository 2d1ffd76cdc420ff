/*
 * Lets a DataGridView hold dates that are shown in the short date format and edited with a
 * drop-down calendar picker. The column supplies CalendarCell as its template, and each cell names
 * CalendarEditingControl as its edit type, so the grid creates that picker when editing starts.
 * The grid then calls the cell's InitializeEditingControl to load the cell's date into the picker.
 * While editing, the picker reports its changes back to the grid through NotifyCurrentCellDirty
 * and gives its value as a short date string. Cell values are typed as DateTime, and new rows
 * start empty as DBNull.
 */
using System;
using System.Windows.Forms;

namespace CyviTia.ACalLibVB
{
    /// <summary>
    /// A DataGridView column of dates that are edited with a drop-down calendar (a DateTimePicker)
    /// and shown as short dates.
    /// </summary>
    public class CalendarColumn : DataGridViewColumn
    {
        /// <summary>
        /// Passing a CalendarCell to the base constructor makes it the template the grid copies for
        /// the column's cells.
        /// </summary>
        public CalendarColumn() : base(new CalendarCell())
        {
        }

        public override DataGridViewCell CellTemplate
        {
            get { return base.CellTemplate; }
            set
            {
                // A null template is let through, but any other cell type raises an exception, so
                // the column's cells stay CalendarCell and keep the picker editor.
                if (value != null && !(value is CalendarCell))
                {
                    throw new InvalidCastException("The cell template of a CalendarColumn must be a CalendarCell.");
                }
                base.CellTemplate = value;
            }
        }
    }

    /// <summary>
    /// A date cell of a CalendarColumn.
    /// </summary>
    public class CalendarCell : DataGridViewTextBoxCell
    {
        public CalendarCell()
        {
            // "d" is the standard short date format, matching the picker's Short format under the
            // same culture.
            this.Style.Format = "d";
        }

        public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
        {
            base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle);
            // When the grid's editing control is not a CalendarEditingControl, the cell keeps only
            // what the base initialization set.
            CalendarEditingControl ctl = DataGridView.EditingControl as CalendarEditingControl;
            if (ctl == null)
            {
                return;
            }
            // A new or empty cell starts the calendar at today.
            object value = this.Value;
            if (value is DateTime)
            {
                ctl.Value = (DateTime)value;
            }
            else
            {
                ctl.Value = DateTime.Today;
            }
        }

        public override Type EditType
        {
            get { return typeof(CalendarEditingControl); }
        }

        public override Type ValueType
        {
            get { return typeof(DateTime); }
        }

        public override object DefaultNewRowValue
        {
            // Returning DBNull instead of a date leaves a new row's cell blank until the user
            // picks a date.
            get { return DBNull.Value; }
        }
    }

    /// <summary>
    /// The DateTimePicker that edits a CalendarCell.
    /// </summary>
    internal class CalendarEditingControl : DateTimePicker, IDataGridViewEditingControl
    {
        private bool valueChanged;

        public CalendarEditingControl()
        {
            this.Format = DateTimePickerFormat.Short;
        }

        public object EditingControlFormattedValue
        {
            // Only the date is returned, so any time part of the picker value is left out of the
            // text.
            get { return this.Value.ToShortDateString(); }
            set
            {
                // Values that are not strings or do not parse as dates are ignored; for example,
                // "abc" fails TryParse and the picker keeps its current date.
                string text = value as string;
                DateTime dt;
                if (text != null && DateTime.TryParse(text, out dt))
                {
                    this.Value = dt;
                }
            }
        }

        public object GetEditingControlFormattedValue(DataGridViewDataErrorContexts context)
        {
            return EditingControlFormattedValue;
        }

        public void ApplyCellStyleToEditingControl(DataGridViewCellStyle dataGridViewCellStyle)
        {
            this.Font = dataGridViewCellStyle.Font;
            this.CalendarForeColor = dataGridViewCellStyle.ForeColor;
            this.CalendarMonthBackground = dataGridViewCellStyle.BackColor;
        }

        public int EditingControlRowIndex { get; set; }

        /// <summary>
        /// The keys that move about the picker stay with it; the others go to the grid.
        /// </summary>
        public bool EditingControlWantsInputKey(Keys key, bool dataGridViewWantsInputKey)
        {
            // Masking with KeyCode drops the modifier bits, so Shift+Left still counts as Left and
            // stays with the picker; other keys go to the picker only when the grid does not claim
            // them.
            switch (key & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Up:
                case Keys.Down:
                case Keys.Right:
                case Keys.Home:
                case Keys.End:
                case Keys.PageDown:
                case Keys.PageUp:
                    return true;
                default:
                    return !dataGridViewWantsInputKey;
            }
        }

        public void PrepareEditingControlForEdit(bool selectAll)
        {
        }

        public bool RepositionEditingControlOnValueChange
        {
            // The picker's bounds are not recalculated when its value changes.
            get { return false; }
        }

        public DataGridView EditingControlDataGridView { get; set; }

        public bool EditingControlValueChanged
        {
            get { return valueChanged; }
            set { valueChanged = value; }
        }

        public Cursor EditingPanelCursor
        {
            get { return base.Cursor; }
        }

        protected override void OnValueChanged(EventArgs eventargs)
        {
            // Tells the grid that the cell's value has changed, so the edit is committed.
            valueChanged = true;
            // If the value changes before the control is attached to a grid, only the flag is set.
            if (EditingControlDataGridView != null)
            {
                EditingControlDataGridView.NotifyCurrentCellDirty(true);
            }
            base.OnValueChanged(eventargs);
        }
    }
}
