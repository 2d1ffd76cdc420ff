/*
 * Drives the reschedule job end to end: each test saves lessons into the calendar, selects one in
 * the active explorer, runs Reschedule.PrepareAndShowform, then works the grid on frmReschedule
 * and reads the calendar back. The constructor points the app data folder and the Outlook store at
 * a new temp folder and hooks AdvancedSearchComplete. That hook is how the job's search results
 * reach Reschedule.ProcessAdvancedSearchResults and so fill the grid. Run closes any message box
 * on a timer so the job never blocks, and it returns what the boxes said.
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
using CyviTia.ACalWinFormLib.Logic;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace WinFormLib.Tests
{
    /// <summary>Reschedule lessons: selection in the explorer, search, grid on frmReschedule, save to the Outlook stand-in.</summary>
    public class RescheduleTests
    {
        /// <summary>
        /// The Guid is formatted "N", 32 hex digits with no hyphens, so each test instance gets its
        /// own folder.
        /// </summary>
        readonly string folder = Path.Combine(Path.GetTempPath(), "acal-reschedule-" + Guid.NewGuid().ToString("N"));
        readonly Outlook.Application app;
        /// <summary>
        /// Counts every finished search, including ones not handed to Reschedule; the refusal tests
        /// expect 0.
        /// </summary>
        int searches;

        public RescheduleTests()
        {
            // Closes any form left by an earlier test so the later Single() sees only this test's
            // form; ToList copies first because closing changes OpenForms.
            foreach (var f in Application.OpenForms.OfType<frmReschedule>().ToList()) f.Close();
            Directory.CreateDirectory(folder);
            // Reflection writes the private static field directly; if the name were wrong,
            // GetField would return null and SetValue would throw.
            typeof(Locations).GetField("_appDataFolderPath", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, folder);
            // The tests later open a second Application and expect the saved lessons, which rests
            // on both reading the store at this path.
            Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(folder, "store"));
            var ds = new ACalDataset();
            var s = ds.Settings.NewSettingsRow();
            // LastSelectedYearName matches the "2025-2026" suffix that Lesson puts on each
            // category.
            s.DayTerm = "Day"; s.WeekTerm = "Week"; s.TermTerm = "Term"; s.LastSelectedYearName = "2025-2026";
            ds.Settings.AddSettingsRow(s);
            ACalData.BasicData = ds;
            app = new Outlook.Application();
            Info.OutlookApplication = app;
            // As AddinModule.ConstructionAndShutdown.vb: a finished "ACal" search that is not for dummy data goes to Reschedule.
            app.AdvancedSearchComplete += search =>
            {
                searches++;
                if (search.Tag.StartsWith("ACal") && !search.Tag.Contains("DummyData")) Reschedule.ProcessAdvancedSearchResults(search);
            };
            // The explorer starts on the calendar so selected lessons come from it; the mail test
            // moves it to the Inbox.
            app.ActiveExplorer().CurrentFolder = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar);
        }

        /// <summary>A lesson as 004 makes it: "Period: class" subject, class category then My Timetable.</summary>
        Outlook.AppointmentItem Lesson(int day, string subject, string body, string cls = "Maths")
        {
            Outlook.AppointmentItem a = app.CreateItem(Outlook.OlItemType.olAppointmentItem);
            // day counts from Monday 12 Jan 2026: -7 gives 5 Jan and 3 gives 15 Jan; every lesson
            // runs 09:00–10:00, so dates alone order them.
            a.Start = new DateTime(2026, 1, 12 + day, 9, 0, 0);
            a.End = a.Start.AddHours(1);
            a.Subject = subject;
            a.Body = body;
            // For cls "Physics" this gives "Physics 2025-2026, My Timetable 2025-2026"; the class
            // comes first, which the StartsWith("Maths") filter below relies on.
            a.Categories = cls + " 2025-2026, My Timetable 2025-2026";
            a.Save();
            return a;
        }

        /// <summary>Runs the job while a timer closes each message box, keeping its caption and text.</summary>
        static List<string> Run(Action job)
        {
            var said = new List<string>();
            // A Windows Forms timer ticks on the UI thread; a message box shown by the job runs
            // its own message loop, so ticks still fire while the job waits.
            var timer = new Timer { Interval = 100 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name.Contains("MessageBox")).ToList())
                {
                    // When the field is absent, ?. gives null and the concatenation leaves
                    // "caption: "; the tests split on ':' to take the caption.
                    said.Add(f.Text + ": " + f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(f));
                    f.Close();
                }
            };
            timer.Start();
            // The finally stops the timer even if the job throws, so it cannot close boxes during
            // later tests.
            try { job(); } finally { timer.Stop(); timer.Dispose(); }
            return said;
        }

        /// <summary>
        /// Searches nested controls; [0] throws if no control has the name, and the cast throws if
        /// it is of another type.
        /// </summary>
        static T Find<T>(Form f, string name) where T : Control => (T)f.Controls.Find(name, true)[0];

        [Fact]
        public void ThreeLessonsMovedOnByOneShiftSubjectsAndBodiesAlongTheClass()
        {
            // One week before the selected lesson, so it stays out of the grid and must come back
            // unchanged.
            Lesson(-7, "P1: Maths - Algebra", "Algebra notes");
            var first = Lesson(0, "P1: Maths - Fractions", "Fractions notes");
            Lesson(2, "P1: Maths - Percent", "Percent notes"); // made before the day before it: the search gives them out of date order
            Lesson(1, "P2: Maths - Decimals", "Decimals notes");
            Lesson(3, "P3: Maths", "");
            // Same day but another class: it must not reach the grid and must keep its content.
            Lesson(1, "P4: Physics - Forces", "Forces notes", "Physics");
            app.ActiveExplorer().AddToSelection(first);

            Assert.Empty(Run(Reschedule.PrepareAndShowform));
            var frm = Application.OpenForms.OfType<frmReschedule>().Single();
            var grid = Find<DataGridView>(frm, "apptsToRescheduleDataGridView");
            Assert.Equal(4, grid.Rows.Count); // this lesson and the later Maths lessons
            grid.ClearSelection();
            // By date, rows 0–2 are Fractions, Decimals and Percent; row 3 is the empty P3 lesson.
            for (int i = 0; i < 3; i++) grid.Rows[i].Selected = true;
            grid.Rows[3].Selected = true; // the first click of the double-click changes the selection
            // OnCellDoubleClick is protected, so reflection raises CellDoubleClick as a user
            // double-click on column 0 of row 1.
            typeof(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(0, 1) });
            Find<Button>(frm, "btnSave").PerformClick();
            Assert.False(frm.Visible);

            // A second Application reads the calendar again, so the check sees what was saved, not
            // the objects held here.
            var calendar = new Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar);
            var lessons = calendar.Items.Cast<Outlook.AppointmentItem>().Where(a => a.Categories.StartsWith("Maths"))
                .OrderBy(a => a.Start).Select(a => a.Subject + " | " + a.Body);
            // Fractions goes from 12 Jan P1 to 13 Jan P2, Decimals to 14 Jan P1 and Percent to 15
            // Jan P3; each slot keeps its own period, and 12 Jan keeps only "P1: Maths" with an
            // empty body.
            Assert.Equal(new[] { "P1: Maths - Algebra | Algebra notes", "P1: Maths | ", "P2: Maths - Fractions | Fractions notes",
                "P1: Maths - Decimals | Decimals notes", "P3: Maths - Percent | Percent notes" }, lessons);
            Assert.Contains(calendar.Items.Cast<Outlook.AppointmentItem>(), a => a.Subject == "P4: Physics - Forces" && a.Body == "Forces notes");
        }

        [Fact]
        public void TwoLessonsSelectedApartMovedOnLeaveTheLessonBetweenThemAsItWas()
        {
            // Another class than the other tests', so a class name left from an earlier run cannot pass for it.
            var first = Lesson(0, "P1: Biology - Cells", "Cells notes", "Biology");
            Lesson(1, "P2: Biology - Genes", "Genes notes", "Biology");
            Lesson(2, "P1: Biology - Plants", "Plants notes", "Biology");
            Lesson(3, "P3: Biology", "", "Biology");
            Lesson(4, "P1: Biology", "", "Biology");
            app.ActiveExplorer().AddToSelection(first);

            Assert.Empty(Run(Reschedule.PrepareAndShowform));
            var frm = Application.OpenForms.OfType<frmReschedule>().Single();
            var grid = Find<DataGridView>(frm, "apptsToRescheduleDataGridView");
            grid.ClearSelection();
            grid.Rows[0].Selected = true;
            grid.Rows[2].Selected = true; // row 1, between them, is not selected
            grid.Rows[3].Selected = true; // the first click of the double-click changes the selection
            // The double-click lands on row 3, the empty P3 lesson.
            typeof(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(0, 3) });
            Find<Button>(frm, "btnSave").PerformClick();

            // No category filter here: all five calendar items are this test's Biology lessons.
            var lessons = new Outlook.Application().Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar).Items
                .Cast<Outlook.AppointmentItem>().OrderBy(a => a.Start).Select(a => a.Subject + " | " + a.Body);
            // With rows 0, 2 and 3 selected, Cells moves to 15 Jan P3 and Plants to 16 Jan P1;
            // Genes on 13 Jan is untouched, and 12 and 14 Jan keep only period and class.
            Assert.Equal(new[] { "P1: Biology | ", "P2: Biology - Genes | Genes notes", "P1: Biology | ",
                "P3: Biology - Cells | Cells notes", "P1: Biology - Plants | Plants notes" }, lessons);
        }

        [Fact]
        public void LessonWithNoContentIsNotRescheduled()
        {
            // Another class than the other tests', so a class name left from an earlier run cannot pass for it.
            var empty = Lesson(0, "P3: Physics", "", "Physics");
            Lesson(1, "P1: Physics - Forces", "Forces notes", "Physics");
            // The selected lesson has an empty body and no " - " part in its subject.
            app.ActiveExplorer().AddToSelection(empty);

            var said = Run(Reschedule.PrepareAndShowform);
            // Split(':')[0] takes the caption out of "caption: text", so this checks the caption.
            Assert.Equal("ACal can not reschedule", said.Single().Split(':')[0]);
            // The job refuses before any search starts and before the form opens.
            Assert.Equal(0, searches);
            Assert.Empty(Application.OpenForms.OfType<frmReschedule>());
        }

        [Fact]
        public void SelectionThatIsNotAnAppointmentIsRefused()
        {
            var explorer = app.ActiveExplorer();
            explorer.CurrentFolder = app.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
            Outlook.MailItem mail = app.CreateItem(Outlook.OlItemType.olMailItem);
            mail.Subject = "P1: Maths - Fractions";
            mail.Save();
            explorer.AddToSelection(mail);

            var said = Run(Reschedule.PrepareAndShowform);
            // Contains checks the whole "caption: text" string, so the phrase may be in either
            // part.
            Assert.Contains("no appointment selected", said.Single());
            Assert.Equal(0, searches);
            Assert.Empty(Application.OpenForms.OfType<frmReschedule>());
        }
    }
}
