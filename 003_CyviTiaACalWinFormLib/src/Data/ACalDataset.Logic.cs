using System;
using System.Collections.Generic;
using System.Data;
using Microsoft.Office.Interop.Outlook;
using CyviTia.ACalWinFormLib.Logic;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// The members of ACalDataset that its callers use and that ACalDataset.Designer.cs lacks:
    /// the words chosen for term/week/day, term look-ups, counts for the wizard, and the day-type
    /// and category helpers the Designer part calls.
    /// </summary>
    public partial class ACalDataset {
        /// <summary>Names of the categories still in use while UpdateAllCategories runs.</summary>
        private readonly HashSet<string> categoriesNeeded = new HashSet<string>();

        #region words

        public string WordForTerm() {
            return Settings.Count > 0 && !string.IsNullOrEmpty(Settings[0].TermTerm) ? Settings[0].TermTerm : ACalStrings.DefaultWordForTerm;
        }

        public string WordForWeek() {
            return Settings.Count > 0 && !string.IsNullOrEmpty(Settings[0].WeekTerm) ? Settings[0].WeekTerm : ACalStrings.DefaultWordForWeek;
        }

        public string WordForDay() {
            return Settings.Count > 0 && !string.IsNullOrEmpty(Settings[0].DayTerm) ? Settings[0].DayTerm : ACalStrings.DefaultWordForDay;
        }

        /// <summary>
        /// A renamed week A or B name is carried into every place that holds it: the terms' first
        /// week, the day-type grid, the weeks and the days.
        /// </summary>
        public void UpdateWeekNames(string oldName, string newName) {
            if (string.IsNullOrEmpty(oldName) || oldName == newName) {
                return;
            }

            foreach (TermsRow t in Terms) {
                if (!t.IsNull(Terms.StartWithWeekColumn) && t.StartWithWeek == oldName) {
                    t.StartWithWeek = newName;
                }
            }

            foreach (DaysWithDayTypesRow d in DaysWithDayTypes) {
                if (!d.IsNull(DaysWithDayTypes.WeekTypeColumn) && d.WeekType == oldName) {
                    d.WeekType = newName;
                }
            }

            foreach (WeeksRow w in Weeks) {
                if (!w.IsNull(Weeks.WeekTypeColumn) && w.WeekType == oldName) {
                    w.WeekType = newName;
                }
            }

            foreach (DaysRow d in Days) {
                if (!d.IsNull(Days.WeekTypeColumn) && d.WeekType == oldName) {
                    d.WeekType = newName;
                }
            }
        }

        #endregion

        #region years

        public DateTime StartDateForCurrentYear() {
            YearsRow yr = LastSelectedYear();
            return yr == null ? Years[0].YearStartDate : yr.YearStartDate;
        }

        public YearsRow LastSelectedYearOptions() {
            return LastSelectedYear() ?? (Years.Count > 0 ? Years[0] : null);
        }

        public int CountOfTimetabledWeeksInLastSelectedYear() {
            if (Weeks.Count == 0) {
                PopulateWeeksTableForAYear();
            }

            int count = 0;
            foreach (WeeksRow w in Weeks) {
                if (w.Timetabled) {
                    count++;
                }
            }

            return count;
        }

        public int CountOfEventsInLastSelectedYear() {
            int count = 0;
            foreach (EventsRow e in Events) {
                if (e.RowState != DataRowState.Deleted && e.Include) {
                    count++;
                }
            }

            return count;
        }

        #endregion

        #region terms

        private DataView TermsByStartDate() {
            return new DataView(Terms) { Sort = "StartDate ASC" };
        }

        public List<string> TermNames() {
            List<string> names = new List<string>();
            foreach (DataRowView t in TermsByStartDate()) {
                names.Add(t["Name"].ToString());
            }

            return names;
        }

        /// <summary>The terms not yet over (ending today or later); all of them when none is left.</summary>
        public List<string> RemainingTermNames() {
            List<string> names = new List<string>();
            foreach (DataRowView t in TermsByStartDate()) {
                if ((DateTime)t["EndDate"] >= DateTime.Today) {
                    names.Add(t["Name"].ToString());
                }
            }

            return names.Count > 0 ? names : TermNames();
        }

        private TermsRow TermFromName(string termName) {
            foreach (TermsRow t in Terms) {
                if (t.Name.Trim() == (termName ?? string.Empty).Trim()) {
                    return t;
                }
            }

            return null;
        }

        /// <summary>DateTime.MinValue when no term has the name (e.g. "all").</summary>
        public DateTime TermStartDateFromName(string termName) {
            TermsRow t = TermFromName(termName);
            return t == null ? DateTime.MinValue : t.StartDate;
        }

        public DateTime TermEndDateFromName(string termName) {
            TermsRow t = TermFromName(termName);
            return t == null ? DateTime.MinValue : t.EndDate;
        }

        /// <summary>The name of the term starting on the date, or an empty string.</summary>
        public string TermNameFromStartDate(DateTime dt) {
            foreach (TermsRow t in Terms) {
                if (t.StartDate.Date == dt.Date) {
                    return t.Name;
                }
            }

            return string.Empty;
        }

        public string TermNameFromEndDate(DateTime dt) {
            foreach (TermsRow t in Terms) {
                if (t.EndDate.Date == dt.Date) {
                    return t.Name;
                }
            }

            return string.Empty;
        }

        public string LastTermName() {
            DataView tv = TermsByStartDate();
            return tv.Count == 0 ? string.Empty : tv[tv.Count - 1]["Name"].ToString();
        }

        public DateTime LastTermEndDate() {
            DataView tv = TermsByStartDate();
            return tv.Count == 0 ? DateTime.Today : (DateTime)tv[tv.Count - 1]["EndDate"];
        }

        #endregion

        #region day types

        /// <summary>
        /// The day type given to a weekday (and week A/B name) on the Types of day tab; Normal Day
        /// when the tab has no row for it.
        /// </summary>
        public string DayTypeNameForDoW(DayOfWeek day, string weekType) {
            foreach (DaysWithDayTypesRow d in DaysWithDayTypes) {
                string rowWeek = d.IsNull(DaysWithDayTypes.WeekTypeColumn) ? string.Empty : d.WeekType;
                if (d.DayOfWeekName == day.ToString() && rowWeek == (weekType ?? string.Empty)
                    && !d.IsNull(DaysWithDayTypes.DayTypeColumn)) {
                    return d.DayType;
                }
            }

            return ACalStrings.NormalDay;
        }

        /// <summary>The ID of the named day type; the Normal Day's ID when there is no such type.</summary>
        public int DayTypeIdFromName(string name) {
            foreach (DayTypesRow dtr in DayTypes) {
                if (dtr.RowState != DataRowState.Deleted && dtr.Name == name) {
                    return dtr.DayTypeID;
                }
            }

            return NormalDayIdFromYear();
        }

        public int DayTypeIdForDoW(DayOfWeek day, string weekType) {
            return DayTypeIdFromName(DayTypeNameForDoW(day, weekType));
        }

        public int NormalDayIDForDate(DateTime dt) {
            return NormalDayIdFromYear();
        }

        public int CountOfDayTypesAvailable(DateTime dt) {
            return DayTypes.Count;
        }

        /// <summary>The number of weekdays ticked as timetabled for the year.</summary>
        public int DaysInWorkingWeek() {
            int days = 0;
            foreach (DayOfWeek d in Enum.GetValues(typeof(DayOfWeek))) {
                if (IsDoWWorkingDay(d)) {
                    days++;
                }
            }

            return days;
        }

        #endregion

        #region categories

        public Category CategoryExistsInOutlook(string name, Categories oCategories) {
            for (int i = 1; i <= oCategories.Count; i++) {
                Category c = oCategories[i];
                if (c.Name == name) {
                    return c;
                }
            }

            return null;
        }

        private void MarkAllCategoriesAsNotNeeded() {
            categoriesNeeded.Clear();
        }

        /// <summary>
        /// Every subject in the timetable gets a category named with the year (as the timetable
        /// appointments carry it), keeping its colour when it exists already.
        /// </summary>
        private void CreateOrUpdateCommonCategories(ACalTimetable.TimetableSessionsDataTable acalTT) {
            foreach (ACalTimetable.TimetableSessionsRow s in acalTT) {
                if (s.RowState == DataRowState.Deleted || s.IsSubjectNull() || string.IsNullOrEmpty(s.Subject.Trim())) {
                    continue;
                }

                AddCategoryIfMissing(ACalCategories.CategoryCheckedWithYearAdded(s.Subject));
            }
        }

        /// <summary>The year's own categories and those the events use are always kept.</summary>
        private void MarkBasicCategoriesAsNeeded() {
            AddCategoryIfMissing(ACalCategories.TermDatesCategoryName());
            AddCategoryIfMissing(ACalCategories.EventsCategoryName());
            AddCategoryIfMissing(ACalCategories.MyTimetableCategoryName());
            AddCategoryIfMissing(ACalCategories.DaysCategoryName());
            foreach (EventsRow e in Events) {
                if (e.RowState != DataRowState.Deleted && !e.IsNull(Events.CategoryColumn)) {
                    categoriesNeeded.Add(e.Category);
                }
            }
        }

        private void AddCategoryIfMissing(string name) {
            categoriesNeeded.Add(name);
            foreach (CategoriesRow c in Categories) {
                if (c.RowState != DataRowState.Deleted && c.Name == name) {
                    return;
                }
            }

            CategoriesRow cr = Categories.NewCategoriesRow();
            cr.Name = name;
            cr.ColourName = ACalCategories.NextColourName();
            Categories.AddCategoriesRow(cr);
        }

        private void DeleteCategoriesNotNeeded() {
            for (int i = Categories.Count - 1; i >= 0; i--) {
                if (Categories[i].RowState != DataRowState.Deleted && !categoriesNeeded.Contains(Categories[i].Name)) {
                    Categories[i].Delete();
                }
            }
        }

        #endregion
    }
}
