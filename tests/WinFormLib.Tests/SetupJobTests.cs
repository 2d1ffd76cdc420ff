/*
 * Checks rules of the year setup form frmDataSetup by showing it modally and running a test action
 * on it once it is up. SaveYear writes a two-term year file and can list it in the years file.
 * Setup closes message boxes on a timer, records their texts, and starts the action once no box is
 * open. The tests reach private handlers and fields through the Field and Call helpers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Forms;
using Xunit;

namespace WinFormLib.Tests
{
    /// <summary>Rules of the setup form (frmDataSetup) of the job "set up the year's data and create its appointments"; the job itself is run in ACal4.Tests.</summary>
    public class SetupJobTests
    {
        /// <summary>
        /// Lets reflection reach both private and public instance handlers and fields.
        /// </summary>
        const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance;

        public SetupJobTests()
        {
            // Each test gets a new folder for data and logs, so year files saved by one test do
            // not reach another.
            string folder = Path.Combine(Path.GetTempPath(), "acal-setup-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            typeof(Locations).GetField("_appDataFolderPath", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, folder);
            typeof(Locations).GetField("_logFolderPath", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, folder);
            Info.ProductCode = "ACal";
            // The years list sits in static ACalData, so it is emptied here before each test.
            ACalData.YearsDataset.Clear();
        }

        /// <summary>Year 2026-2027 (Monday weeks, two terms, one session) saved, listed in the years file when listYear.</summary>
        static void SaveYear(bool twoWeek, bool listYear = true)
        {
            var ds = new ACalDataset();
            var y = ds.Years.NewYearsRow();
            y.YearName = "2026-2027"; y.YearStartDate = new DateTime(2026, 9, 1); y.TwoWeekTimeTable = twoWeek; y.WeekAname = "A"; y.WeekBname = "B";
            y.MondaysTimeTabled = y.TuesdaysTimeTabled = y.WednesdaysTimeTabled = y.ThursdaysTimeTabled = y.FridaysTimeTabled = true;
            ds.Years.AddYearsRow(y);
            var s = ds.Settings.NewSettingsRow();
            s.DayTerm = "Day"; s.WeekTerm = "Week"; s.TermTerm = "Term"; s.LastSelectedYearName = y.YearName;
            ds.Settings.AddSettingsRow(s);
            // Two terms, 2–18 Sep and 28 Sep–9 Oct 2026, with a gap between them.
            foreach (var (name, start, end) in new[] { ("T1", new DateTime(2026, 9, 2), new DateTime(2026, 9, 18)), ("T2", new DateTime(2026, 9, 28), new DateTime(2026, 10, 9)) })
            {
                var t = ds.Terms.NewTermsRow();
                // A term gets a start week "A" only in a two-week timetable; otherwise it stays
                // empty.
                t.Name = name; t.StartDate = start; t.EndDate = end; t.StartWithWeek = twoWeek ? "A" : ""; t.Timetabled = true; t.WeekNumbering = true;
                ds.Terms.AddTermsRow(t);
            }
            ds.CreateDayTypeRowForNormalDay();
            var p = ds.Sessions.NewSessionsRow();
            p.DayTypeID = ds.DayTypes[0].DayTypeID; p.Name = "P1"; p.StartTime = DateTime.Today.AddHours(9); p.EndTime = DateTime.Today.AddHours(10);
            ds.Sessions.AddSessionsRow(p);
            ds.PopulateWeeksTableForAYear();
            ACalData.BasicData = ds;
            ds.SaveACalDataset();
            // With listYear false the year file is saved but left out of the years list, the case
            // the last test covers; SaveYears runs either way.
            if (listYear) ACalData.YearsDataset.AddYear(y.YearStartDate, y.YearName, true);
            ACalData.YearsDataset.SaveYears();
        }

        /// <summary>Shows the setup form; once it is up, act runs on it. Message boxes are closed and their texts returned.</summary>
        static List<string> Setup(Action<frmDataSetup> act)
        {
            var said = new List<string>();
            // ShowDialog blocks until the form closes, so act must close it or Setup never
            // returns.
            using (var frm = new frmDataSetup())
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    var boxes = Application.OpenForms.Cast<Form>().Where(f => f.Visible && f.GetType().Name.Contains("MessageBox")).ToList();
                    foreach (Form f in boxes)
                    {
                        // as string gives null when the field is missing, which is why the first
                        // test checks m != null.
                        said.Add(f.GetType().GetField("msgbox_text", Any)?.GetValue(f) as string);
                        f.Close();
                    }
                    // Tag marks that act has started, so it runs only once; BeginInvoke queues it
                    // on the form's thread after this tick, so later ticks can close boxes that
                    // act raises.
                    if (boxes.Count == 0 && frm.Visible && timer.Tag == null) { timer.Tag = frm; frm.BeginInvoke(act, frm); }
                };
                timer.Start();
                frm.ShowDialog();
            }
            return said;
        }

        /// <summary>
        /// A wrong name makes GetField or GetMethod return null, and the call then throws
        /// NullReferenceException.
        /// </summary>
        static T Field<T>(Form f, string name) => (T)f.GetType().GetField(name, Any).GetValue(f);
        static object Call(Form f, string method, params object[] args) => f.GetType().GetMethod(method, Any).Invoke(f, args);

        [Fact]
        public void TermOfTwoWeekTimetableNeedsTheWeekToStartWith()
        {
            SaveYear(true);
            // Made outside the action so its Cancel can be read after the form has closed.
            var e = new DataGridViewCellCancelEventArgs(0, 0);
            var said = Setup(f =>
            {
                Field<TabControl>(f, "tabControl1").SelectedTab = Field<TabPage>(f, "tabTerms");
                Field<CheckBox>(f, "twoWeekTimeTableCheckBox").Checked = true;
                // The indexer sets the column to DBNull, a value the typed property cannot take.
                ACalData.BasicData.Terms[0]["StartWithWeek"] = DBNull.Value;
                Call(f, "termsDataGridView_RowValidating_1", Field<DataGridView>(f, "termsDataGridView"), e);
                // The start week is set back before the form closes.
                ACalData.BasicData.Terms[0].StartWithWeek = "A";
                f.Close();
            });

            Assert.True(e.Cancel);
            Assert.Contains(said, m => m != null && m.Contains("Please indicate the week type to start with."));
        }

        [Fact]
        public void PreviousYearLoadsThePreviousYear()
        {
            SaveYear(false);
            string folder = Locations.AppDataFolderPath;
            // Copies the saved 2026-2027 file with every occurrence of the name replaced, which
            // puts a later year on disk; it relies on the "ACalData<year>.xml" file name.
            File.WriteAllText(Path.Combine(folder, "ACalData2027-2028.xml"), File.ReadAllText(Path.Combine(folder, "ACalData2026-2027.xml")).Replace("2026-2027", "2027-2028"));
            ACalData.YearsDataset.AddYear(new DateTime(2027, 9, 1), "2027-2028", true);
            Setup(f =>
            {
                Call(f, "btnPreviousYear_Click", null, EventArgs.Empty);
                f.Close();
            });

            // After the click, the loaded data holds the earlier year.
            Assert.Equal("2026-2027", ACalData.BasicData.Years[0].YearName);
        }

        [Fact]
        public void FirstYearGoesIntoTheYearsListTheFormNavigates()
        {
            SaveYear(false, listYear: false);
            string shown = null;
            int position = -1;
            Setup(f =>
            {
                shown = Field<Label>(f, "lblCurrentYearDisplayName").Text;
                // Selects a year that has no file and loads it.
                ACalData.YearsDataset.MarkYearAsSelected("no such year");
                Call(f, "LoadFileForSelectedYear", "no such year");
                position = Field<BindingSource>(f, "yearsBindingSource").Position;
                f.Close();
            });

            // The form added the unlisted year to the years list, showed its name, and kept the
            // list at position 0.
            Assert.Equal(ACalData.BasicData.Years[0].YearName, ACalData.YearsDataset.Years[0].DisplayName);
            Assert.Equal(ACalData.YearsDataset.Years[0].DisplayName, shown);
            Assert.Equal(0, position);
        }
    }
}
