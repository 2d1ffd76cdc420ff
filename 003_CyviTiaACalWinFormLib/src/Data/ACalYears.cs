/*
 * Keeps the academic years in a Years table that is loaded from and written to one XML file in the
 * application data folder. Every lookup skips rows in the Deleted state, so rows removed but not
 * yet accepted are ignored. AddYear inserts or updates a row by display name, can move the
 * selection to it, and then saves. Saving writes the XML before accepting changes, so a failed
 * write leaves pending changes in place. The Selected accessors read the first selected row and
 * fall back to an empty string or today's date when there is none.
 */
using System;
using System.Data;
using System.IO;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// The academic years that have data (ACalYears.xml): each year's display name, start date
    /// and data file ACalData&lt;DisplayName&gt;.xml, and which one is selected.
    /// </summary>
    public partial class ACalYears {
        /// <summary>
        /// The path is rebuilt on each access and joined with a backslash.
        /// </summary>
        private static string FilePath => $"{Locations.AppDataFolderPath}\\{ACalStrings.YearsDataFileName}";

        public void ReadYearsFromXML() {
            // Clearing comes before the existence check, so a missing file leaves the list empty
            // rather than keeping the earlier rows.
            Clear();
            if (File.Exists(FilePath)) {
                Log.Record($"Load {ACalStrings.YearsDataFileName}");
                ReadXml(FilePath);
            }
        }

        public void SaveYears() {
            Log.Record($"Saving {ACalStrings.YearsDataFileName}");
            WriteXml(FilePath);
            // Runs only after WriteXml succeeds; it drops Deleted rows and resets the other rows
            // to Unchanged.
            AcceptChanges();
        }

        private YearsRow YearFromDisplayName(string displayName) {
            foreach (YearsRow y in Years) {
                // The state test comes first so that the && skips reading fields of a Deleted row,
                // which DataRow refuses.
                if (y.RowState != DataRowState.Deleted && y.DisplayName == displayName) {
                    return y;
                }
            }

            return null;
        }

        public bool AlreadyHasRecordFor(string displayName) {
            return YearFromDisplayName(displayName) != null;
        }

        /// <summary>Adds the year (or updates the one with that name) and saves the list; a selected year becomes the only selected one.</summary>
        public void AddYear(DateTime startDate, string displayName, bool selected) {
            YearsRow y = YearFromDisplayName(displayName);
            if (y == null) {
                y = Years.NewYearsRow();
                y.DisplayName = displayName;
                // For display name "Y1" the file name is the stub followed by "Y1.xml".
                y.FileName = $"{ACalStrings.DataFileNameStub}{displayName}.xml";
                y.StartDate = startDate;
                Years.AddYearsRow(y);
            } else if (startDate != DateTime.MinValue) {
                y.StartDate = startDate;
            }

            if (selected) {
                MarkYearAsSelected(displayName);
            }

            SaveYears();
        }

        public void MarkYearAsSelected(string displayName) {
            foreach (YearsRow y in Years) {
                // The flag is written only where it differs, so rows that already match keep their
                // row state; if no row has the name, every row ends up unselected.
                if (y.RowState != DataRowState.Deleted && y.Selected != (y.DisplayName == displayName)) {
                    y.Selected = y.DisplayName == displayName;
                }
            }
        }

        private YearsRow SelectedYear() {
            foreach (YearsRow y in Years) {
                if (y.RowState != DataRowState.Deleted && y.Selected) {
                    return y;
                }
            }

            return null;
        }

        public int CountOfSelectedYears() {
            int count = 0;
            foreach (YearsRow y in Years) {
                if (y.RowState != DataRowState.Deleted && y.Selected) {
                    count++;
                }
            }

            return count;
        }

        public string SelectedYearDisplayName() {
            YearsRow y = SelectedYear();
            return y == null ? string.Empty : y.DisplayName;
        }

        public string SelectedYearFileName() {
            YearsRow y = SelectedYear();
            return y == null ? string.Empty : y.FileName;
        }

        public DateTime SelectedYearStartDate() {
            YearsRow y = SelectedYear();
            // Either no selected year or a null start date gives today's date.
            return y == null || y.IsNull(Years.StartDateColumn) ? DateTime.Today : y.StartDate;
        }

        public void SaveStartDateforSelectedYear(DateTime startDate) {
            YearsRow y = SelectedYear();
            // With no selected year, nothing is changed or saved.
            if (y != null) {
                y.StartDate = startDate;
                SaveYears();
            }
        }
    }
}
