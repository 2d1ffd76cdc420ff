using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using System.Collections.Generic;
using System.IO;
using System.Text;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    [global::System.Serializable()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.ComponentModel.ToolboxItem(true)]
    [global::System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema")]
    [global::System.Xml.Serialization.XmlRootAttribute("ACalDataset")]
    [global::System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")]
    public partial class ACalDataset : DataSet {
        private string dataFileName;

        private YearsDataTable tableYears;

        private TermsDataTable tableTerms;

        private EventsDataTable tableEvents;

        private SessionsDataTable tableSessions;

        private DayTypesDataTable tableDayTypes;

        private DaysDataTable tableDays;

        private AppointmentsDataTable tableAppointments;

        private DaysWithDayTypesDataTable tableDaysWithDayTypes;

        private WeeksDataTable tableWeeks;

        private SettingsDataTable tableSettings;

        private CategoriesDataTable tableCategories;

        private DataRelation relationFK_DayTypes_Sessions;

        public void ReadACalDatasetFromXMLOrCreateDefaultValues() {

            GetDataFileNameFromYearsDataset();
            LoadDatafileIfItExists();
            RemoveSlashFromYearName();
            CheckSettingsRow();
            AddYearsRowIfItDoesNotExist();
            CheckSessionTimesHaveTodaysDate();
            CheckDayTypesNames();
            CheckCategoriesHavecolour();
            DeleteEventsWithoutStart();
        }

        private void CheckDayTypesNames() {
            if (DayTypes.Rows.Count > 0) {
                if (DayTypes[0].Name != ACalStrings.NormalDay) {
                    DayTypes[0].Name = ACalStrings.NormalDay;
                }
            }
        }

        /// <summary>
        /// Ensures that the Years table contains at least one row
        /// </summary>
        private void AddYearsRowIfItDoesNotExist() {
            if (Years.Rows.Count == 0) {
                YearsRow yr = Years.NewYearsRow();
                if (ACalData.YearsDataset.Years.Count > 0) {
                    yr.YearStartDate = ACalData.YearsDataset.SelectedYearStartDate();
                    yr.YearName = ACalData.YearsDataset.SelectedYearDisplayName();
                } else {
                    yr.YearStartDate = DateTime.Today;
                    yr.YearName = ACalUtils.AcYearLongNameFromDate(DateTime.Today);
                }

                Years.AddYearsRow(yr);
            }
        }

        private void RemoveSlashFromYearName() {
            foreach (YearsRow r in Years) {
                if (r.YearName.Contains("/")) {
                    r.YearName = r.YearName.Replace("/", "-");
                }
            }
        }

        public bool NoEventsContainDoubleBrackets() {
            foreach (EventsRow e in Events) {
                if (e.Subject.ContainsMultipleBackets()) {
                    return false;
                }
            }

            return true;
        }

        private void LoadDatafileIfItExists() {
            if (!string.IsNullOrEmpty(dataFileName)) {
                try {
                    this.Clear();
                    if (File.Exists($"{Locations.AppDataFolderPath}\\{dataFileName}")) {
                        Log.Record($"Load {dataFileName}");
                        this.ReadXml($"{Locations.AppDataFolderPath}\\{dataFileName}");
                    }
                } catch (Exception ex) {
                    ErrorHandler.Handle(ex);
                }
            }
        }

        private void GetDataFileNameFromYearsDataset() {
            if (File.Exists($"{Locations.AppDataFolderPath}\\{ACalStrings.YearsDataFileName}")) {
                ACalData.YearsDataset.Clear();
                ACalData.YearsDataset.ReadYearsFromXML();
                dataFileName = ACalData.YearsDataset.SelectedYearFileName();
            } else if (File.Exists($"{Locations.AppDataFolderPath}\\{ACalStrings.DeprecatedDataFileName}")) {
                dataFileName = ACalStrings.DeprecatedDataFileName;
            }
        }

        private void CheckSettingsRow() {
            if (Settings.Rows.Count == 0) {
                SettingsRow sr = Settings.NewSettingsRow();
                sr.DayTerm = ACalStrings.DefaultWordForDay;
                sr.WeekTerm = ACalStrings.DefaultWordForWeek;
                sr.TermTerm = ACalStrings.DefaultWordForTerm;
                Settings.AddSettingsRow(sr);
            } else {
                if (Settings[0].DayTerm == string.Empty) {
                    Settings[0].DayTerm = ACalStrings.DefaultWordForDay;
                }

                if (Settings[0].TermTerm == string.Empty) {
                    Settings[0].TermTerm = ACalStrings.DefaultWordForTerm;
                }

                if (Settings[0].WeekTerm == string.Empty) {
                    Settings[0].WeekTerm = ACalStrings.DefaultWordForWeek;
                }
            }
        }

        private void CheckSessionTimesHaveNoDate() {
            if (Sessions.Count > 0) {
                foreach (SessionsRow r in Sessions) {
                    try {
                        if (DBNull.Value.Equals(r.StartTime)) {
                            r.StartTime = DateTime.MinValue;
                        }

                        DateTime start = r.StartTime;
                        DateTime newTime = new(1, 1, 1, start.Hour, start.Minute, 0);
                        r.StartTime = newTime;
                    } catch (Exception ex) {
                        Log.Error(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Session start times are stored as 0000-01-01HH:mm, but far more
        ///     easily manipulated if they acquire today's date.
        /// This method is called whenever sessions are imported, to ensure that
        ///     they show correctly in the various GridViews
        /// </summary>
        public void CheckSessionTimesHaveTodaysDate() {
            if (Sessions.Count > 0) {
                foreach (SessionsRow r in Sessions) {
                    try {
                        if (DBNull.Value.Equals(r.StartTime)) {
                            r.StartTime = DateTime.MinValue;
                        }

                        DateTime start = r.StartTime;
                        DateTime newTime = new(
                            DateTime.Today.Year,
                            DateTime.Today.Month,
                            DateTime.Today.Day,
                            start.Hour,
                            start.Minute,
                            0);
                        r.StartTime = newTime;

                        DateTime end = r.EndTime;
                        DateTime newEnd = new(
                            DateTime.Today.Year,
                            DateTime.Today.Month,
                            DateTime.Today.Day,
                            end.Hour,
                            end.Minute,
                            0);
                        r.EndTime = newEnd;
                    } catch (Exception ex) {
                        Log.Error(ex);
                    }
                }
            }
        }

        private void CheckCategoriesHavecolour() {
            foreach (CategoriesRow c in Categories) {
                if (c.ColourName == string.Empty
                    || c.ColourName == "None"
                    || c.ColourName == "\"None\"") {
                    c.ColourName = ACalCategories.NextColourName();
                }
            }
        }

        private void DeleteEventsWithoutStart() {
            for (int e = 0; e < Events.Count; e++) {
                try {
                    DateTime dt = Events[e].Start;
                } catch (Exception ex1) {
                    Events[e].Delete();
                }
            }
        }

        public void SaveACalDataset() {
            if (Settings.Rows.Count > 0) {
                if (this.HasChanges()) {
                    if (dataFileName == ACalStrings.DeprecatedDataFileName) {
                        RenameFileNameToIncludeTheYear();
                    }

                    if (string.IsNullOrEmpty(dataFileName)) {
                        dataFileName = FileNameWithYear();
                        if (string.IsNullOrEmpty(dataFileName)) {
                            Log.Record("dataFileName is an empty string");
                            Log.EndMethod();
                            return;
                        }

                        Log.Record($"Filename is now {dataFileName}");
                    }

                    if (!File.Exists($"{Locations.AppDataFolderPath}\\{ACalStrings.YearsDataFileName}")) {
                        Log.Record("Creating Years file");
                        ACalData.YearsDataset.AddYear(Years[0].YearStartDate,
                                                      Years[0].YearName,
                                                      true);
                        ACalData.YearsDataset.SaveYears();
                    }

                    Log.Record($"Saving {dataFileName}");
                    this.WriteXml($"{Locations.AppDataFolderPath}\\{dataFileName}");
                    ACalData.BasicData = this;
                }
            }
        }

        public void EnsureThatAllTimesInTheEventsTableHaveTheSameDay() {
            foreach (EventsRow er in Events) {
                try {
                    DateTime start = er.StartTime;
                    int hour = er.StartTime.Hour;
                    int minutes = er.StartTime.Minute;
                    er.StartTime = new DateTime(1948, 6, 16, hour, minutes, 0);

                    DateTime end = er.EndTime;
                    int endHour = er.EndTime.Hour;
                    int endMinutes = er.EndTime.Minute;
                    er.EndTime = new DateTime(1948, 6, 16, endHour, endMinutes, 0);
                } catch (Exception ex) {
                }
            }
        }

        private void RenameFileNameToIncludeTheYear() {
            Log.Record("datafileName is the deprecated name - ACalData.xml");
            string oldFilePath = $"{Locations.AppDataFolderPath}\\{dataFileName}";
            Log.Record($"oldFilePath = {oldFilePath}");
            dataFileName = FileNameWithYear();

            string newFilePath = $"{Locations.AppDataFolderPath}\\{dataFileName}";
            Log.Record($"newFilePath = {newFilePath}");
            if (File.Exists(newFilePath)) {
                Log.Record($"Deleting {newFilePath}");
                File.Delete(newFilePath);
            }

            if (File.Exists(oldFilePath)) {
                Log.Record($"Moving file to {newFilePath}");
                File.Move(oldFilePath, newFilePath);
            }
        }

        private string FileNameWithYear() {
            string name = Settings[0].LastSelectedYearName;
            if (!string.IsNullOrEmpty(name)) {
                if (name.Contains("/")) {
                    name = name.Replace("/", "-");
                }

                return $"{ACalStrings.DataFileNameStub}{name}.xml";
            }

            return string.Empty;
        }

        public void CreateDayTypeRowForNormalDay() {
            DayTypesRow dtr = DayTypes.NewDayTypesRow();
            dtr.Name = ACalStrings.NormalDay;
            DayTypes.AddDayTypesRow(dtr);
        }

        public bool CurrentYearUsesDayCountCycle() {
            foreach (YearsRow year in Years) {
                if (year["YearName"].ToString() == Settings[0].LastSelectedYearName) {
                    if (year.DayCountCycle) {
                        return true;
                    } else {
                        return false;
                    }
                }
            }

            return false;
        }

        public bool CurrentYearUsesTwoWeekTimetable() {
            return Years[0].TwoWeekTimeTable;
        }

        public bool IsDayTimetabled(DateTime dt) {
            YearsRow y = Years[0];

            if (IsDoWWorkingDay(dt.DayOfWeek)
                && IsDateWithinTimetabledTerm(dt)) {
                return true;
            }

            return false;
        }

        public bool IsDoWWorkingDay(DayOfWeek day) {
            switch (day) {
                case DayOfWeek.Sunday:
                    return Years[0].SundaysTimeTabled;
                case DayOfWeek.Monday:
                    return Years[0].MondaysTimeTabled;
                case DayOfWeek.Tuesday:
                    return Years[0].TuesdaysTimeTabled;
                case DayOfWeek.Wednesday:
                    return Years[0].WednesdaysTimeTabled;
                case DayOfWeek.Thursday:
                    return Years[0].ThursdaysTimeTabled;
                case DayOfWeek.Friday:
                    return Years[0].FridaysTimeTabled;
                case DayOfWeek.Saturday:
                    return Years[0].SaturdaysTimeTabled;
                default:
                    return false;
            }
        }

        public bool IsDateWithinTimetabledTerm(DateTime dt) {
            foreach (TermsRow term in this.Terms) {
                DateTime start = term.StartDate;
                DateTime end = term.EndDate;

                if (term.Timetabled
                    && dt.Date >= start
                    && dt.Date <= end) {
                    return true;
                }
            }

            return false;
        }

        public int NormalDayIdFromYear() {
            foreach (DayTypesRow dt in DayTypes) {
                if (dt.Name == ACalStrings.NormalDay) {
                    return (int)dt.DayTypeID;
                }
            }

            return 0;
        }

        public string CurrentTimetableWeek(DateTime dtToCheck) {
            string weekName = string.Empty;
            DateTime termStart = dtToCheck;
            try {
                foreach (TermsRow term in Terms) {
                    if (dtToCheck >= term.StartDate
                        && dtToCheck <= term.EndDate) {
                        termStart = term.StartDate;
                        weekName = term.StartWithWeek;
                    }
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Getting term");
            }

            string returnWeekName = weekName;
            DateTime weekStart = termStart;
            YearsRow yr = LastSelectedYear();

            try {
                while (weekStart.Date < dtToCheck.Date) {
                    weekStart = weekStart.AddDays(1);
                    if ((int)weekStart.DayOfWeek == yr.WeekStartDoW) {
                        if (returnWeekName == yr.WeekAname) {
                            returnWeekName = yr.WeekBname;
                        }

                        else if (returnWeekName == yr.WeekBname) {
                            returnWeekName = yr.WeekAname;
                        }
                    }
                }

            } catch (Exception ex1) {
                ErrorHandler.Handle(ex1, "Getting week");
            }

            Log.Record($"Week type: {returnWeekName}");
            return returnWeekName;
        }

        public string OptionsSummary() {
            StringBuilder sb = new();
            sb.AppendLine("*** Options summary ***");
            try {
                YearsRow year = Years[0];

                sb.AppendLine($"Year starts: {year.YearStartDate.ToShortDateString()}");
                sb.AppendLine($"Year name: {year.YearName}");

                sb.AppendLine($"Week starts on: {((DayOfWeek)year.WeekStartDoW)}");
                sb.Append($"Working week: ");
                if (year.SundaysTimeTabled) {
                    sb.Append("Su,");
                }

                if (year.MondaysTimeTabled) {
                    sb.Append("Mo,");
                }

                if (year.TuesdaysTimeTabled) {
                    sb.Append("Tu,");
                }

                if (year.WednesdaysTimeTabled) {
                    sb.Append("We,");
                }

                if (year.ThursdaysTimeTabled) {
                    sb.Append("Th,");
                }

                if (year.FridaysTimeTabled) {
                    sb.Append("Fr,");
                }

                if (year.SaturdaysTimeTabled) {
                    sb.Append("Sa");
                }

                sb.AppendLine();
                if (year.DayCountCycle) {
                    sb.AppendLine($"Timetable pattern: Day Count Cycle ({year.DaysInCycle} days)");
                } else {
                    if (year.TwoWeekTimeTable) {
                        sb.AppendLine(
                            $"Timetable pattern: Two week TT ({year.WeekAname}, {year.WeekBname})");
                    } else {
                        sb.AppendLine("Timetable pattern: Single week TT");
                    }
                }
            } catch (Exception ex) {
                sb.AppendLine("No options set yet");
            }

            return sb.ToString();
        }

        public string CurrentlySelectedYearName() {
            string yearName = string.Empty;
            if (Settings.Count > 0) {
                yearName = Settings[0].LastSelectedYearName;
            }

            if (string.IsNullOrEmpty(yearName)
                && Years.Count > 0) {
                yearName = Years[0].YearName;
            }

            return yearName;
        }

        public void RemoveDayType(string dayTypeToRemove) {
            for (int d = DayTypes.Count - 1; d > -1; d--) {
                if (DayTypes[d].DayTypeID != -1
                    && DayTypes[d].Name == dayTypeToRemove) {
                    DayTypes[d].Delete();
                }
            }

            foreach (DaysWithDayTypesRow dwdt in DaysWithDayTypes.Rows) {
                if (dwdt.DayType == dayTypeToRemove) {
                    dwdt.DayType = ACalStrings.NormalDay;
                }
            }
        }

        public string SessionNameFromStarttime(DateTime dt) {
            foreach (SessionsRow sr in Sessions) {
                if (sr.StartTime.TimeOfDay == dt.TimeOfDay) {
                    return sr.Name;
                }
            }

            return string.Empty;
        }

        public string YearNameFromDate(DateTime dt) {
            DataView dv = new(Years);
            dv.Sort = "YearStartDate";
            string yrName = string.Empty;
            foreach (DataRowView drv in dv) {
                DateTime yearStart = (DateTime)drv["YearStartDate"];
                if (yearStart.Date == dt.Date) {
                    return drv["YearName"].ToString();
                }

                if (yearStart.Date < dt.Date) {
                    yrName = drv["YearName"].ToString();
                }

                if (yearStart.Date > dt.Date) {
                    return yrName;
                }
            }

            return yrName;
        }

        public string TermNameFromDate(DateTime dt) {
            string termName = string.Empty;
            for (int i = 0; i < ACalData.BasicData.Terms.Count; i++) {
                termName = ACalData.BasicData.Terms[i].Name;
                if (dt == ACalData.BasicData.Terms[i].StartDate) {
                    return termName.Trim();
                }

                if (dt > ACalData.BasicData.Terms[i].StartDate) {
                    if (i == ACalData.BasicData.Terms.Count - 1) {
                        return termName.Trim();
                    }

                    if (dt < ACalData.BasicData.Terms[i + 1].StartDate) {
                        return termName.Trim();
                    }
                }
            }

            return termName;
        }

        public string WeekNameFromDate(DateTime dt, bool populateWeeksTable) {
            string weekName = string.Empty;
            if (populateWeeksTable) {
                PopulateWeeksTableForAYear();
            }

            foreach (WeeksRow w in Weeks) {
                if (dt.Date == w.StartDate || dt.Date == w.EndDate) {
                    return w.Name;
                }

                if (w.StartDate < dt.Date && w.EndDate > dt.Date) {
                    return w.Name;
                }
            }

            return string.Empty;
        }

        public DayOfWeek WeekStartDayForYearFormDate(DateTime dt) {
            string yearname = YearNameFromDate(dt);
            if (string.IsNullOrEmpty(yearname)) {
                return DayOfWeek.Monday;
            }

            return (DayOfWeek)SpecifiedYear(yearname).WeekStartDoW;
        }

        public DayTypesRow DayTypeFromID(int dTypeID) {
            foreach (DayTypesRow dtr in DayTypes) {
                if (dtr.DayTypeID == dTypeID) {
                    Log.Record($"DayType: {dtr.Name}");
                    return dtr;
                }
            }

            Log.Record($"DayType: none");
            return null;
        }

        public SettingsRow CurrentSettings() {
            return Settings[0];
        }

        public YearsRow SpecifiedYear(string YearName) {
            foreach (YearsRow yr in Years) {
                if (yr["YearName"].ToString() == YearName) {
                    return yr;
                }
            }

            return null;
        }

        public YearsRow SpecifiedYear(DateTime dt) {
            string yname = YearNameFromDate(dt);
            return SpecifiedYear(yname);
        }

        public YearsRow LastSelectedYear() {
            if (Years.Count == 1) {
                return Years[0];
            }

            foreach (YearsRow yr in Years) {
                if (yr["YearName"].ToString() == Settings[0].LastSelectedYearName) {
                    return yr;
                }
            }

            return null;
        }

        public YearsRow YearAfterLastSelectedYear() {
            bool nextYear = false;
            DataView dv = new(Years);
            dv.Sort = "YearStartDate";
            foreach (DataRowView r in dv) {
                if (nextYear) {
                    return (YearsRow)r.Row;
                }

                if (r["YearName"].ToString() == Settings[0].LastSelectedYearName) {
                    nextYear = true;
                }
            }

            return null;
        }

        public DataView SessionsForDayType(int dayTypeID) {
            DataView sv = new(Sessions) {
                                            RowFilter = $"DayTypeID={dayTypeID}",
                                            Sort = "StartTime ASC"
                                        };
            DayTypeFromID(dayTypeID);

            Log.Record($"Sessions returned: {sv.Count}");
            return sv;
        }

        public DataView SessionsForDay(DateTime day) {
            if (CountOfDayTypesAvailable(day) == 1) {
                int dayTypeId = NormalDayIDForDate(day);
                return SessionsForDayType(dayTypeId);
            } else {
                if (CurrentYearUsesTwoWeekTimetable()) {
                    string weekType = CurrentTimetableWeek(day);
                    string name = DayTypeNameForDoW(day.DayOfWeek, weekType);
                    int dayTypeId = DayTypeIdFromName(name);
                    return SessionsForDayType(dayTypeId);
                } else {
                    int dayTypeId = DayTypeIdForDoW(day.DayOfWeek, "");
                    return SessionsForDayType(dayTypeId);
                }
            }
        }

        public DataView TermsForYear(DateTime dt) {
            string year = YearNameFromDate(dt);
            return TermsForYear(year);
        }

        public DataView TermsForYear() {
            DataView tv = new(Terms) { Sort = "StartDate ASC" };
            return tv;
        }

        public DataView TermsForYear(string yearName) {
            return TermsForYear();
        }

        public void PopulateWeeksTableForAYear() {
            if (Terms.Count == 0) {
                return;
            }

            try {
                DataView tv = new(Terms) { Sort = "StartDate" };
                int weekNumber = 0;
                Weeks.Clear();

                foreach (DataRowView term in tv) {
                    if ((bool)term["RestartNumbering"]) {
                        weekNumber = 0;
                    }

                    weekNumber = PopulateWeeksTableForATerm(weekNumber, term);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex);
            }
        }

        private int PopulateWeeksTableForATerm(int intWeekNumber, DataRowView term) {
            try {
                DateTime termStart = (DateTime)term["StartDate"];
                DateTime termEnd = (DateTime)term["EndDate"];
                DateTime weekStart = termStart;
                DateTime weekEnd = termStart;
                DateTime day = termStart;
                bool WeekFinished = false;
                bool isTwoWeekTimetabled = false;
                string currentWeek = string.Empty;
                string weekA = string.Empty;
                string weekB = string.Empty;

                foreach (YearsRow yr in Years) {
                    isTwoWeekTimetabled = yr.TwoWeekTimeTable;
                    weekA = yr.WeekAname;
                    weekB = yr.WeekBname;
                }

                if (isTwoWeekTimetabled) {
                    currentWeek = term["StartWithWeek"].ToString();
                    currentWeek = SwapWeekNames(isTwoWeekTimetabled, currentWeek, weekA, weekB);
                }

                if (!IsDoWStartOfWeek(termStart.DayOfWeek)) {
                    intWeekNumber++;
                }

                do {
                    if (IsDoWStartOfWeek(day.DayOfWeek)) {
                        weekStart = day;
                        intWeekNumber++;
                        WeekFinished = false;
                    }

                    if (IsLastDoWOfWorkingWeek(day.DayOfWeek)) {
                        weekEnd = day;
                        WeekFinished = true;
                        currentWeek =
                            SwapWeekNames(isTwoWeekTimetabled, currentWeek, weekA, weekB);
                        CreateWeekRecord(intWeekNumber,
                            weekStart,
                            weekEnd,
                            (bool)term["Timetabled"],
                            currentWeek,
                            term["Name"].ToString(),
                            (bool)term["WeekNumbering"]);
                    }

                    day = day.AddDays(1);
                } while (day <= termEnd);

                if (!WeekFinished) {
                    currentWeek = SwapWeekNames(isTwoWeekTimetabled, currentWeek, weekA, weekB);
                    CreateWeekRecord(intWeekNumber,
                        weekStart,
                        day.AddDays(-1),
                        (bool)term["Timetabled"],
                        currentWeek,
                        term["Name"].ToString(),
                        (bool)term["WeekNumbering"]);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex);
            }

            return intWeekNumber;
        }

        private static string SwapWeekNames(bool IsTwoWeekTimetabled,
                                            string weekName,
                                            string weekA,
                                            string weekB) {
            if (IsTwoWeekTimetabled) {
                if (weekName == weekA) {
                    weekName = weekB;
                } else {
                    weekName = weekA;
                }
            }

            return weekName;
        }

        private void CreateWeekRecord(int intWeekNumber,
                                      DateTime dtWeekStart,
                                      DateTime dtWeekEnd,
                                      bool Timetabled,
                                      string weekType,
                                      string termName,
                                      bool weekNumbering) {
            WeeksRow wr = Weeks.NewWeeksRow();
            wr.StartDate = dtWeekStart;
            wr.EndDate = dtWeekEnd;
            wr.Timetabled = Timetabled;
            if (weekNumbering) {
                wr.WeekNumber = intWeekNumber;
            } else {
                intWeekNumber = 0;
            }

            wr.WeekType = weekType;

            StringBuilder sb = new();
            sb.Append(termName);
            if (intWeekNumber > 0) {
                sb.Append(" ");
                sb.Append(Settings[0].WeekTerm);
                sb.Append(" " + intWeekNumber.ToString());
            }

            if (!string.IsNullOrEmpty(weekType)) {
                if (wr.Timetabled) {
                    sb.Append($": {weekType}");
                }
            }

            wr.Name = sb.ToString();

            Weeks.AddWeeksRow(wr);
        }

        private bool IsDoWStartOfWeek(DayOfWeek day) {
            foreach (YearsRow yr in Years) {
                if (yr.WeekStartDoW == (int)day) {
                    return true;
                }
                return false;
            }

            return false;
        }

        private bool IsLastDoWOfWorkingWeek(DayOfWeek day) {
            int weekEndDoW = 0;
            foreach (YearsRow yr in Years) {
                weekEndDoW = yr.WeekStartDoW + DaysInWorkingWeek() - 1;

                if (weekEndDoW > 6) {
                    weekEndDoW -= 7;
                }
            }

            if ((int)day == weekEndDoW) {
                return true;
            }

            return false;
        }

        internal void PopulateDaysTableFromWeeks() {
            try {
                DataView wv = new(Weeks);

                Days.Clear();

                foreach (DataRowView row in wv) {
                    DateTime start = (DateTime)row["StartDate"];
                    DateTime end = (DateTime)row["EndDate"];

                    do {
                        bool WorkingDay = IsDoWWorkingDay(start.DayOfWeek);

                        if (WorkingDay) {
                            // write to table
                            AddDayToDaysTable(start, row["WeekType"].ToString(), 0);
                        }

                        start = start.AddDays(1);
                    } while (start < end.AddDays(1));
                }

                SaveACalDataset();
            } catch (Exception ex) {
                ErrorHandler.Handle(ex);
            }
        }

        public void PopulateDaysTableFromTerms() {
            Days.Clear();
            int year = Years[0].DaysInCycle;

            foreach (TermsRow term in Terms) {
                int cycleDay = term.StartWithDay;
                DateTime start = term.StartDate;

                do {
                    bool WorkingDay = IsDoWWorkingDay(start.DayOfWeek);

                    if (WorkingDay) {
                        // write to table
                        AddDayToDaysTable(start, "", cycleDay);
                        cycleDay = NextCycleDay(cycleDay, year);
                    }

                    start = start.AddDays(1);
                } while (start <= term.EndDate);
            }
        }

        /// <summary>
        /// Increments cycle day for next day.  Starts populating day from next cycle day
        /// </summary>
        private int NextCycleDay(int cycleDay, int daysInCycle) {
            cycleDay++;
            if (cycleDay > daysInCycle) {
                cycleDay = 1;
            }

            return cycleDay;
        }

        private void AddDayToDaysTable(DateTime dtDay, string weekType, int cycleDay) {
            try {
                DaysRow dr = Days.NewDaysRow();
                dr.Date = dtDay;
                if (string.IsNullOrEmpty(weekType)) {
                    dr.WeekType = string.Empty;
                } else {
                    dr.WeekType = weekType;
                }

                dr.CycleDay = cycleDay;
                string dayTypeName = DayTypeNameForDoW(dtDay.DayOfWeek, dr.WeekType);

                dr.DayTypeID = DayTypeIdFromName(dayTypeName);

                Days.AddDaysRow(dr);
            } catch (Exception ex) {
                ErrorHandler.Handle(ex);
            }
        }

        public void AddOrUpdateCategoriesToLocalUsersMasterList(Categories oCategories) {
            foreach (CategoriesRow c in Categories) {
                if (c.ColourName == string.Empty
                    || c.ColourName == "None"
                    || c.ColourName == "\"None\"") {
                    c.ColourName = ACalCategories.NextColourName();
                }

                Category aCalCategory = CategoryExistsInOutlook(c.Name, oCategories);
                if (aCalCategory == null) {
                    //this category does not exist
                    try {
                        oCategories.Add(c.Name,
                            ACalCategories.OlCategoryColorFromName(c.ColourName));
                    } catch (Exception ex) {
                    }
                } else {
                    //Check that colour is correct
                    if (aCalCategory.Color
                        != ACalCategories.OlCategoryColorFromName(c.ColourName)) {
                        //Remove the existing and add the new one
                        try {
                            oCategories.Remove(c.Name);
                            oCategories.Add(c.Name,
                                ACalCategories.OlCategoryColorFromName(c.ColourName));
                        } catch (Exception ex) {
                            ErrorHandler.Handle(ex,"",$"{c.Name}: {c.ColourName}");
                        }
                    }
                }
            }
        }

        internal void UpdateAllCategories(ACalTimetable.TimetableSessionsDataTable acalTT) {
            MarkAllCategoriesAsNotNeeded();
            CreateOrUpdateCommonCategories(acalTT);
            MarkBasicCategoriesAsNeeded();
            DeleteCategoriesNotNeeded();
        }
    }
}
