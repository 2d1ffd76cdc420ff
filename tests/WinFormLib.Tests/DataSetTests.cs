/*
 * Exercises the typed year datasets: writing a year file and its timetable and reading them back,
 * numbering weeks within terms, choosing a date's day type, and loading the selected year from the
 * years list. Each test redirects Locations to a new temporary folder by reflection and empties
 * the shared years list. The Year helper builds a small two-term year, saves nothing itself, and
 * installs its dataset as ACalData.BasicData before returning it.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using Xunit;

namespace WinFormLib.Tests
{
    /// <summary>The typed datasets of 003 (Data): a year's files, weeks, day types and years.</summary>
    public class DataSetTests
    {
        /// <summary>Each test gets its own empty AppData folder.</summary>
        public DataSetTests()
        {
            string folder = Path.Combine(Path.GetTempPath(), "acal-dataset-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            // Locations holds its folder in a private static field, so reflection is the way to
            // send every file these tests write into the temporary folder.
            typeof(Locations).GetField("_appDataFolderPath", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, folder);
            // YearsDataset is static and shared, so it is emptied here; otherwise years added by
            // one test would change another's counts.
            ACalData.YearsDataset.Clear();
        }

        static DateTime D(int month, int day) => new DateTime(2026, month, day);

        /// <summary>A Monday-start year with the given working days; two-week A/B when twoWeek.</summary>
        static ACalDataset Year(string name, bool twoWeek, int workingDays = 5)
        {
            var ds = new ACalDataset();
            var y = ds.Years.NewYearsRow();
            y.YearName = name;
            y.YearStartDate = D(9, 1);
            y.TwoWeekTimeTable = twoWeek;
            y.WeekAname = "A";
            y.WeekBname = "B";
            y.MondaysTimeTabled = y.TuesdaysTimeTabled = y.WednesdaysTimeTabled = y.ThursdaysTimeTabled = y.FridaysTimeTabled = true;
            // Weekend days are timetabled only when workingDays is 7, so the default of 5 gives
            // Monday to Friday.
            y.SaturdaysTimeTabled = y.SundaysTimeTabled = workingDays == 7;
            ds.Years.AddYearsRow(y);
            var s = ds.Settings.NewSettingsRow();
            s.DayTerm = "Day"; s.WeekTerm = "Week"; s.TermTerm = "Term"; s.LastSelectedYearName = name;
            ds.Settings.AddSettingsRow(s);
            // The first term starts on a Wednesday with week A. The second starts on a Monday with
            // week B and RestartNumbering set, which the week-numbering test relies on.
            AddTerm(ds, "T1", D(9, 2), D(9, 18), "A", false);
            AddTerm(ds, "T2", D(9, 28), D(10, 9), "B", true);
            // The normal day type is made before the sessions so that DayTypes[0] exists to give
            // them its ID.
            ds.CreateDayTypeRowForNormalDay();
            AddSession(ds, ds.DayTypes[0].DayTypeID, "P1", 9);
            AddSession(ds, ds.DayTypes[0].DayTypeID, "P2", 10);
            // Installed as BasicData, as the read-back step below also does before building its
            // timetable from the read dataset.
            ACalData.BasicData = ds;
            return ds;
        }

        static void AddTerm(ACalDataset ds, string name, DateTime start, DateTime end, string firstWeek, bool restart)
        {
            var t = ds.Terms.NewTermsRow();
            t.Name = name; t.StartDate = start; t.EndDate = end; t.StartWithWeek = firstWeek; t.RestartNumbering = restart;
            ds.Terms.AddTermsRow(t);
        }

        static void AddSession(ACalDataset ds, int dayTypeId, string name, int hour)
        {
            var s = ds.Sessions.NewSessionsRow();
            s.DayTypeID = dayTypeId; s.Name = name; s.StartTime = DateTime.Today.AddHours(hour); s.EndTime = DateTime.Today.AddHours(hour + 1);
            ds.Sessions.AddSessionsRow(s);
        }

        [Fact]
        public void YearWrittenAndReadBackKeepsTermsSessionsAndTimetable()
        {
            Year("2026-2027", false).SaveACalDataset();
            var tt = new ACalTimetable();
            // No timetable file exists yet in the new folder, so an empty one is built with one
            // row per timetabled weekday and session.
            tt.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables);
            Assert.Equal(10, tt.TimetableSessions.Count); // 5 days x 2 sessions
            // This is the only subject set, so exactly one session should carry a subject after
            // the round trip.
            tt.TimetableSessions.First(s => s.DayOfWeekName == "Tuesday" && s.SessionName == "P2").Subject = "Maths";
            tt.SaveTimetables(ACalTimetable.TimetableType.MyTimetables);

            var back = new ACalDataset();
            // A new dataset is read from disk so the asserts check what was saved, not the rows
            // built in memory.
            back.ReadACalDatasetFromXMLOrCreateDefaultValues();
            ACalData.BasicData = back;
            var ttBack = new ACalTimetable();
            ttBack.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.MyTimetables);

            Assert.Equal(new[] { "T1", "T2" }, back.TermNames());
            Assert.Equal(D(9, 28), back.TermStartDateFromName("T2"));
            Assert.Equal(new[] { "P1", "P2" }, back.Sessions.Select(s => s.Name));
            var maths = Assert.Single(ttBack.TimetableSessions, s => !s.IsSubjectNull());
            Assert.Equal("Tuesday P2 Maths", $"{maths.DayOfWeekName} {maths.SessionName} {maths.Subject}");
            // Entries on the first timetable is expected to count the one filled session.
            Assert.Equal(1, ttBack.Timetables[0].Entries);
        }

        [Fact]
        public void WeeksAreNumberedPerTermWithRestartAndAlternateAB()
        {
            var ds = Year("2026-2027", true);
            ds.PopulateWeeksTableForAYear();

            // Term 1 starts midweek and spans three weeks, alternating A, B, A. Term 2 restarts at
            // Week 1 and begins on its StartWithWeek, B, then alternates to A.
            Assert.Equal(new[] { "T1 Week 1: A", "T1 Week 2: B", "T1 Week 3: A", "T2 Week 1: B", "T2 Week 2: A" }, ds.Weeks.Select(w => w.Name));
            Assert.Equal(new[] { D(9, 2), D(9, 7), D(9, 14), D(9, 28), D(10, 5) }, ds.Weeks.Select(w => w.StartDate));
            // The first week runs Wednesday to Friday: with five working days it closes on Friday,
            // not on the calendar week's Sunday.
            Assert.Equal(D(9, 4), ds.Weeks[0].EndDate);
        }

        [Fact]
        public void SevenDayWeekClosesOnSunday()
        {
            var ds = Year("2026-2027", false, 7);
            ds.PopulateWeeksTableForAYear();

            // With weekends timetabled, the first two weeks end on Sunday, but the third is cut
            // short at the term's end, a Friday.
            Assert.Equal(new[] { D(9, 6), D(9, 13), D(9, 18) }, ds.Weeks.Take(3).Select(w => w.EndDate));
        }

        [Fact]
        public void DayTypeOfADateFollowsItsWeekAndWeekday()
        {
            var ds = Year("2026-2027", true);
            // A second day type whose only session is S1, assigned below to Mondays of week B.
            var shortDay = ds.DayTypes.NewDayTypesRow();
            shortDay.Name = "Short Day";
            ds.DayTypes.AddDayTypesRow(shortDay);
            AddSession(ds, shortDay.DayTypeID, "S1", 9);
            foreach (var (week, type) in new[] { ("A", "Normal Day"), ("B", "Short Day") })
            {
                var d = ds.DaysWithDayTypes.NewDaysWithDayTypesRow();
                d.DayOfWeekName = "Monday"; d.WeekType = week; d.DayType = type;
                ds.DaysWithDayTypes.AddDaysWithDayTypesRow(d);
            }

            // The first Monday after the midweek start is the term's second week, so week B, and
            // its sessions are the short day's single S1.
            Assert.Equal("B", ds.CurrentTimetableWeek(D(9, 7)));
            Assert.Equal(new[] { "S1" }, ds.SessionsForDay(D(9, 7)).Cast<System.Data.DataRowView>().Select(r => r["Name"]));
            // One week later is week A, a normal day with P1 and P2.
            Assert.Equal(2, ds.SessionsForDay(D(9, 14)).Count);
            // The first Monday of term 2 is week B, as its StartWithWeek sets.
            Assert.Equal("B", ds.CurrentTimetableWeek(D(9, 28)));
            Assert.Equal(shortDay.DayTypeID, ds.DayTypeIdForDoW(DayOfWeek.Monday, "B"));
        }

        [Fact]
        public void SelectedYearAmongSeveralIsTheOneLoaded()
        {
            // Each year is saved to its own file with a first term name that includes the year, so
            // the read-back shows which file was loaded.
            foreach (var name in new[] { "2024-2025", "2025-2026", "2026-2027" })
            {
                var ds = Year(name, false);
                ds.Terms[0].Name = "First " + name;
                ds.SaveACalDataset();
                ACalData.YearsDataset.AddYear(D(9, 1), name, false);
            }
            // Only the middle year is marked, so exactly one selected year and that year's file
            // name are expected after reading the list again.
            ACalData.YearsDataset.MarkYearAsSelected("2025-2026");
            ACalData.YearsDataset.SaveYears();

            var years = new ACalYears();
            years.ReadYearsFromXML();
            Assert.Equal(3, years.Years.Count);
            Assert.Equal(1, years.CountOfSelectedYears());
            // The year's file name is ACalData, then the year name, then .xml.
            Assert.Equal("ACalData2025-2026.xml", years.SelectedYearFileName());

            var loaded = new ACalDataset();
            loaded.ReadACalDatasetFromXMLOrCreateDefaultValues();
            // The default read is expected to follow the saved selection, shown here by the first
            // term's name.
            Assert.Equal("First 2025-2026", loaded.Terms[0].Name);
        }

        [Fact]
        public void AddedYearIsKeptWhenTheYearsListIsReadAgain()
        {
            ACalData.YearsDataset.AddYear(D(9, 1), "2026-2027", true);
            ACalData.YearsDataset.AddYear(new DateTime(2027, 9, 1), "2027-2028", true);

            // No SaveYears call comes first, so this expects AddYear alone to have written the
            // list; the later year is the selected one.
            ACalData.YearsDataset.ReadYearsFromXML();
            Assert.Equal(2, ACalData.YearsDataset.Years.Count);
            Assert.Equal("ACalData2027-2028.xml", ACalData.YearsDataset.SelectedYearFileName());
        }
    }
}
