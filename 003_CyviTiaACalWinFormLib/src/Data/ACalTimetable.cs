using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using Microsoft.Office.Interop.Outlook;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// Timetables (one per calendar) and their session rows: one row per session of each
    /// timetabled day (weekday and week A/B, or cycle day), built from the year's day types and
    /// sessions in ACalDataset, and holding what the user enters for that slot.
    /// Files: MyTimetables&lt;Year&gt;.xml (the user's own), TimetableSessions&lt;Year&gt;.xml
    /// (the school's sessions matched to an imported timetable) and Temp\MyTimetables&lt;Year&gt;.xml
    /// (a staff member's timetable prepared for mailing).
    /// </summary>
    public partial class ACalTimetable {
        /// <summary>
        /// MyTimetable and sharedWithDefaultEmail are the user's own file (a received timetable is
        /// saved under that same name), MMC is the school sessions file the wizard matched.
        /// </summary>
        public enum TimetableType {
            MyTimetables = 0,
            SchoolTimetableSessions = 1,
            IndividualTimetables = 2,
            MyTimetable = MyTimetables,
            sharedWithDefaultEmail = MyTimetables,
            MMC = SchoolTimetableSessions
        }

        private TimetableType currentType = TimetableType.MyTimetables;

        #region files

        private static string YearName() {
            if (ACalData.YearsDataset.Years.Count == 0) {
                ACalData.YearsDataset.ReadYearsFromXML();
            }

            string name = ACalData.YearsDataset.SelectedYearDisplayName();
            return string.IsNullOrEmpty(name) ? ACalData.BasicData.CurrentlySelectedYearName() : name;
        }

        private static string FilePath(TimetableType type) {
            switch (type) {
                case TimetableType.SchoolTimetableSessions:
                    return $"{Locations.AppDataFolderPath}\\TimetableSessions{YearName()}.xml";
                case TimetableType.IndividualTimetables:
                    return $"{Locations.AppDataFolderPath}\\Temp\\MyTimetables{YearName()}.xml";
                default:
                    return $"{Locations.AppDataFolderPath}\\MyTimetables{YearName()}.xml";
            }
        }

        /// <summary>
        /// Reads the timetable file of the type; a missing file gives one empty timetable for the
        /// current calendar. Session rows are built from the year's sessions when the timetable
        /// has no entries yet (populateIfNoEntries) or always, keeping the entries (repopulate).
        /// </summary>
        public void ReadTimetableFromXMLOrPopulateEmptyTimetable(TimetableType type, bool populateIfNoEntries = true, bool repopulate = false) {
            currentType = type;
            string path = FilePath(type);
            try {
                Clear();
                if (File.Exists(path)) {
                    Log.Record($"Load {path}");
                    ReadXml(path);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Reading timetable", path);
                Clear();
            }

            CreateTimetableAndSessionsRowIfNone();
            if (repopulate) {
                PopulateUserTimeTableSessionsTable(true, true);
            } else if (populateIfNoEntries) {
                PopulateUsertimeTableSessionsTableIfNoEntiries(true);
            }

            CountEntries();
            AcceptChanges();
        }

        public void SaveTimetables(TimetableType type, bool reportCorruptTable = true) {
            string path = FilePath(type);
            try {
                CountEntries();
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                Log.Record($"Saving {path}");
                WriteXml(path);
                AcceptChanges();
                if (type == TimetableType.IndividualTimetables) {
                    ACalRef.CurrentMyTimetableTempFile = path;
                } else if (type == TimetableType.SchoolTimetableSessions) {
                    ACalRef.CurrentTimestableSessionsFile = path;
                }
            } catch (Exception ex) {
                if (reportCorruptTable) {
                    ErrorHandler.Handle(ex, "Saving timetable", path);
                } else {
                    Log.Record($"Timetable not saved to {path}: {ex.Message}");
                }
            }
        }

        public void DeleteTimetablesFile() {
            string path = FilePath(currentType);
            if (File.Exists(path)) {
                File.Delete(path);
            }
        }

        #endregion

        #region timetables

        private int CurrentTimetableID() {
            return Settings.Count > 0 ? Settings[0].CurrentTimetableID : 0;
        }

        private TimetablesRow TimetableFromID(int id) {
            foreach (TimetablesRow t in Timetables) {
                if (t.RowState != DataRowState.Deleted && t.TimetableID == id) {
                    return t;
                }
            }

            return null;
        }

        /// <summary>The default timetable (the user's own calendar) and the settings row.</summary>
        public void CreateTimetableAndSessionsRowIfNone() {
            if (Timetables.Count == 0) {
                TimetablesRow t = Timetables.NewTimetablesRow();
                t.TabLabel = ACalStrings.MyTimetable;
                t.CalendarName = ACalStrings.Calendar;
                t.UserName = Info.OutlookUserName;
                t.EntryID = ACalData.CalenderFolders.DefaultCalendarEntryID ?? string.Empty;
                t.StoreID = ACalData.CalenderFolders.DefaultCalendarStoreID ?? string.Empty;
                Timetables.AddTimetablesRow(t);
            }

            if (Settings.Count == 0) {
                SettingsRow s = Settings.NewSettingsRow();
                s.CurrentTimetableID = Timetables[0].TimetableID;
                Settings.AddSettingsRow(s);
            }

            if (TimetableFromID(CurrentTimetableID()) == null) {
                Settings[0].CurrentTimetableID = Timetables[0].TimetableID;
            }
        }

        /// <summary>
        /// A timetable for the calendar chosen last (CurrentCalendarFolder), made current and
        /// given its session rows.
        /// </summary>
        public void CreateNewTimetableRecord(string userName, string storeName, bool isShared, string tabLabel) {
            TimetablesRow t = Timetables.NewTimetablesRow();
            t.UserName = userName;
            t.IsShared = isShared;
            t.TabLabel = string.IsNullOrEmpty(tabLabel) ? userName : tabLabel;
            t.CalendarName = CurrentCalendarFolder.DisplayName;
            t.Description = storeName;
            t.EntryID = CurrentCalendarFolder.EntryID;
            t.StoreID = CurrentCalendarFolder.StoreID;
            Timetables.AddTimetablesRow(t);
            CreateTimetableAndSessionsRowIfNone();
            Settings[0].CurrentTimetableID = t.TimetableID;
            PopulateUserTimeTableSessionsTable(false, false);
        }

        /// <summary>The tab's Name holds the timetable ID.</summary>
        public void StoreTimetableTabLabel(string timetableID, string tabLabel) {
            if (int.TryParse(timetableID, out int id) && TimetableFromID(id) != null) {
                TimetableFromID(id).TabLabel = tabLabel;
            }
        }

        private List<TimetablesRow> TimetablesWithLabel(string tabLabel) {
            List<TimetablesRow> found = new List<TimetablesRow>();
            foreach (TimetablesRow t in Timetables) {
                if (t.RowState != DataRowState.Deleted && !t.IsNull(Timetables.TabLabelColumn) && t.TabLabel == tabLabel) {
                    found.Add(t);
                }
            }

            return found;
        }

        public void ClearTimetableEntiresFor(string tabLabel) {
            foreach (TimetablesRow t in TimetablesWithLabel(tabLabel)) {
                foreach (TimetableSessionsRow s in SessionsOf(t.TimetableID)) {
                    ClearEntry(s);
                }
            }
        }

        /// <summary>Removes the timetable and, through the relation, its session rows.</summary>
        public void RemoveTimetable(string tabLabel) {
            foreach (TimetablesRow t in TimetablesWithLabel(tabLabel)) {
                t.Delete();
            }

            CreateTimetableAndSessionsRowIfNone();
        }

        public string TimetableNameFromID(int timetableID) {
            TimetablesRow t = TimetableFromID(timetableID);
            return t == null || t.IsNull(Timetables.TabLabelColumn) ? string.Empty : t.TabLabel;
        }

        #endregion

        #region sessions

        private List<TimetableSessionsRow> SessionsOf(int timetableID) {
            List<TimetableSessionsRow> found = new List<TimetableSessionsRow>();
            foreach (TimetableSessionsRow s in TimetableSessions) {
                if (s.RowState != DataRowState.Deleted && s.TimetableID == timetableID) {
                    found.Add(s);
                }
            }

            return found;
        }

        private static bool HasEntry(TimetableSessionsRow s) {
            return !s.IsSubjectNull() && !string.IsNullOrEmpty(s.Subject.Trim());
        }

        private static void ClearEntry(TimetableSessionsRow s) {
            ACalTimetable.TimetableSessionsDataTable t = (ACalTimetable.TimetableSessionsDataTable)s.Table;
            foreach (DataColumn c in new[] { t.SubjectColumn, t.LocationColumn, t.BodyColumn, t.StatusColumn }) {
                s[c] = DBNull.Value;
            }
        }

        public bool CurrentTimetableHasSessionEntries() {
            return SessionsOf(CurrentTimetableID()).Exists(HasEntry);
        }

        private void CountEntries() {
            foreach (TimetablesRow t in Timetables) {
                if (t.RowState != DataRowState.Deleted) {
                    int entries = SessionsOf(t.TimetableID).FindAll(HasEntry).Count;
                    if (t.IsNull(Timetables.EntriesColumn) || t.Entries != entries) {
                        t.Entries = entries;
                    }
                }
            }
        }

        /// <summary>
        /// Rebuilds the session rows of the current timetable (or of all) from the year's
        /// sessions when it has no entries yet, so changed session times show in the grid.
        /// Sessions matched to an imported timetable count as entries, so the match is kept.
        /// </summary>
        public void PopulateUsertimeTableSessionsTableIfNoEntiries(bool allTimetables) {
            CreateTimetableAndSessionsRowIfNone();
            foreach (TimetablesRow t in Timetables) {
                if (t.RowState == DataRowState.Deleted || (!allTimetables && t.TimetableID != CurrentTimetableID())) {
                    continue;
                }

                if (!SessionsOf(t.TimetableID).Exists(s => HasEntry(s) || !s.IsImportedTTSessionNull())) {
                    PopulateSessionsFor(t.TimetableID, false);
                }
            }
        }

        /// <summary>
        /// Rebuilds the session rows of the current timetable (or of all); with keepEntries a
        /// slot that is still there (same week, day and session name) keeps what was entered.
        /// </summary>
        public void PopulateUserTimeTableSessionsTable(bool allTimetables, bool keepEntries) {
            CreateTimetableAndSessionsRowIfNone();
            foreach (TimetablesRow t in Timetables) {
                if (t.RowState != DataRowState.Deleted && (allTimetables || t.TimetableID == CurrentTimetableID())) {
                    PopulateSessionsFor(t.TimetableID, keepEntries);
                }
            }
        }

        private static string SlotKey(string weekType, string dayName, object cycleDay, string sessionName) {
            return $"{weekType}|{dayName}|{cycleDay}|{sessionName}";
        }

        private void PopulateSessionsFor(int timetableID, bool keepEntries) {
            DataColumn[] entryColumns = {
                TimetableSessions.SubjectColumn, TimetableSessions.LocationColumn, TimetableSessions.ReminderColumn,
                TimetableSessions.BodyColumn, TimetableSessions.ImportedTTSessionColumn, TimetableSessions.StatusColumn
            };
            Dictionary<string, object[]> entries = new Dictionary<string, object[]>();
            foreach (TimetableSessionsRow s in SessionsOf(timetableID)) {
                string key = SlotKey(s["WeekType"].ToString(), s["DayOfWeekName"].ToString(), s["CycleDay"].ToString(), s["SessionName"].ToString());
                if (!entries.ContainsKey(key)) {
                    entries.Add(key, Array.ConvertAll(entryColumns, c => s[c]));
                }

                s.Delete();
            }

            ACalDataset basic = ACalData.BasicData;
            foreach (string[] day in TimetabledDays(basic)) {
                int cycleDay = int.Parse(day[2]);
                foreach (DataRowView session in basic.SessionsForDayType(basic.DayTypeIdFromName(day[3]))) {
                    if (session["Timetabled"] is bool timetabled && !timetabled) {
                        continue;
                    }

                    string sessionName = session["Name"].ToString();
                    TimetableSessionsRow r = TimetableSessions.NewTimetableSessionsRow();
                    r.TimetableID = timetableID;
                    r.WeekType = day[0];
                    r.DayOfWeekName = day[1];
                    r.CycleDay = cycleDay;
                    r.SessionName = sessionName;
                    string dayText = day[1] == "DayCycle" ? $"{basic.WordForDay()} {cycleDay}" : day[1];
                    r.FullSessionName = $"{day[0]} {dayText} {sessionName}".Trim();
                    r.StartTime = (DateTime)session["StartTime"];
                    r.EndTime = (DateTime)session["EndTime"];
                    if (keepEntries && entries.TryGetValue(SlotKey(day[0], day[1], cycleDay.ToString(), sessionName), out object[] values)) {
                        for (int i = 0; i < entryColumns.Length; i++) {
                            r[entryColumns[i]] = values[i];
                        }
                    }

                    TimetableSessions.AddTimetableSessionsRow(r);
                }
            }
        }

        /// <summary>
        /// Each timetabled day as {week type, day name, cycle day, day type name}, from the Types
        /// of day tab; when that was never filled, the year's working days with Normal Day.
        /// </summary>
        private static List<string[]> TimetabledDays(ACalDataset basic) {
            List<string[]> days = new List<string[]>();
            foreach (ACalDataset.DaysWithDayTypesRow d in basic.DaysWithDayTypes) {
                if (d.RowState == DataRowState.Deleted) {
                    continue;
                }

                days.Add(new[] {
                    d.IsNull(basic.DaysWithDayTypes.WeekTypeColumn) || d.WeekType == "DayCycle" ? string.Empty : d.WeekType,
                    d.DayOfWeekName,
                    d.IsNull(basic.DaysWithDayTypes.CycleDayColumn) ? "0" : d.CycleDay.ToString(),
                    d.IsNull(basic.DaysWithDayTypes.DayTypeColumn) ? ACalStrings.NormalDay : d.DayType
                });
            }

            if (days.Count > 0 || basic.Years.Count == 0) {
                return days;
            }

            ACalDataset.YearsRow yr = basic.LastSelectedYearOptions();
            if (yr.DayCountCycle) {
                for (int c = 1; c <= yr.DaysInCycle; c++) {
                    days.Add(new[] { string.Empty, "DayCycle", c.ToString(), ACalStrings.NormalDay });
                }

                return days;
            }

            string[] weeks = yr.TwoWeekTimeTable ? new[] { yr.WeekAname, yr.WeekBname } : new[] { string.Empty };
            foreach (string week in weeks) {
                for (int i = 0; i < 7; i++) {
                    DayOfWeek dow = (DayOfWeek)((yr.WeekStartDoW + i) % 7);
                    if (basic.IsDoWWorkingDay(dow)) {
                        days.Add(new[] { week, dow.ToString(), "0", ACalStrings.NormalDay });
                    }
                }
            }

            return days;
        }

        /// <summary>The session rows of a weekday and week type, in time order.</summary>
        public DataView TimetableSessionsForDay(string dayName, string weekType) {
            return new DataView(TimetableSessions) {
                RowFilter = $"DayOfWeekName = '{dayName.Replace("'", "''")}' AND WeekType = '{(weekType ?? string.Empty).Replace("'", "''")}'",
                Sort = "StartTime ASC"
            };
        }

        #endregion

        #region updates

        /// <summary>True when any session is marked to be created, changed or deleted.</summary>
        public bool HasUpdates() {
            foreach (TimetableSessionsRow s in TimetableSessions) {
                if (s.RowState != DataRowState.Deleted && !s.IsStatusNull()
                    && (s.Status == ACalStrings.TTUpdatesCreate || s.Status == ACalStrings.TTUpdatesChange || s.Status == ACalStrings.TTUpdatesDelete)) {
                    return true;
                }
            }

            return false;
        }

        /// <summary>After the appointments are made: deleted slots lose their entries, and no slot keeps an update action.</summary>
        public void ClearUpdateStatusAndEntriesForDeletedItems() {
            foreach (TimetableSessionsRow s in TimetableSessions) {
                if (s.RowState == DataRowState.Deleted || s.IsStatusNull()) {
                    continue;
                }

                if (s.Status == ACalStrings.TTUpdatesDelete) {
                    ClearEntry(s);
                } else {
                    s[TimetableSessions.StatusColumn] = DBNull.Value;
                }
            }
        }

        /// <summary>No update span: appointments are made for every date.</summary>
        public void SetUpdatetimeSpanToDefalt() {
            CreateTimetableAndSessionsRowIfNone();
            Settings[0][Settings.UpdateFromColumn] = DBNull.Value;
            Settings[0][Settings.UpdateToColumn] = DBNull.Value;
        }

        #endregion

        #region categories

        /// <summary>
        /// One category per subject in the timetable (named with the year, as the appointments
        /// carry it); a subject's colour is kept, or with useSharedColours taken from the
        /// wizard's common categories or else its year-group colour rules, or else the next colour.
        /// </summary>
        public void UpdateCategoriesFromTimetable(bool useSharedColours) {
            HashSet<string> names = new HashSet<string>();
            foreach (TimetableSessionsRow s in TimetableSessions) {
                if (s.RowState != DataRowState.Deleted && HasEntry(s)) {
                    names.Add(ACalCategories.CategoryCheckedWithYearAdded(s.Subject));
                }
            }

            for (int i = Categories.Count - 1; i >= 0; i--) {
                if (Categories[i].RowState != DataRowState.Deleted && !names.Contains(Categories[i].Name)) {
                    Categories[i].Delete();
                }
            }

            foreach (string name in names) {
                CategoriesRow c = null;
                foreach (CategoriesRow existing in Categories) {
                    if (existing.RowState != DataRowState.Deleted && existing.Name == name) {
                        c = existing;
                    }
                }

                string sharedColour = useSharedColours ? SharedColourFor(name) : null;
                if (c == null) {
                    c = Categories.NewCategoriesRow();
                    c.Name = name;
                    c.ColourName = sharedColour ?? ACalCategories.NextColourName();
                    Categories.AddCategoriesRow(c);
                } else if (sharedColour != null) {
                    c.ColourName = sharedColour;
                }
            }
        }

        private static string SharedColourFor(string name) {
            foreach (ACalMcmDataset.CommonCategoriesRow c in ACalData.MMCDataset.CommonCategories) {
                if (c.RowState != DataRowState.Deleted && ACalCategories.CategoryCheckedWithYearAdded(c.Name) == name) {
                    return c.ColourName;
                }
            }

            return ACalData.MMCDataset.ColorBasedOnInitialCapitals(name);
        }

        /// <summary>Adds the timetable's categories to Outlook's list, or corrects their colour.</summary>
        public void AddOrUpdateCategoriesToLocalUsersMasterList(Categories oCategories) {
            foreach (CategoriesRow c in Categories) {
                if (c.RowState == DataRowState.Deleted) {
                    continue;
                }

                Category existing = ACalData.BasicData.CategoryExistsInOutlook(c.Name, oCategories);
                OlCategoryColor colour = ACalCategories.OlCategoryColorFromName(c.ColourName);
                try {
                    if (existing == null) {
                        oCategories.Add(c.Name, colour);
                    } else if (existing.Color != colour) {
                        oCategories.Remove(c.Name);
                        oCategories.Add(c.Name, colour);
                    }
                } catch (Exception ex) {
                    ErrorHandler.Handle(ex, "", $"{c.Name}: {c.ColourName}");
                }
            }
        }

        #endregion
    }
}
