/*
 * Drives the frmManageMultipleCalendars wizard through its create, update and delete routes, and
 * checks the mailboxes it writes to. Exchange mailboxes live under a temporary folder named by
 * ACAL_EXCHANGE_STORE, one subfolder per address, and Calendar reads each calendar back from that
 * subfolder's Calendar.xml. The constructor resets the static datasets and saves a one-term year.
 * Wizard shows the form modelessly while a timer answers every message box. Get, Set and Call
 * reach private fields and methods by reflection, and Located replaces the modal file dialog, so
 * each test can mix clicks on Next with direct calls to single steps.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Forms;
using CyviTia.ACalWinFormLib.Logic;
using Xunit;

namespace WinFormLib.Tests
{
    /// <summary>Job "manage many calendars": the wizard frmManageMultipleCalendars with MMC, EWS and ACalMcmDataset.</summary>
    public class ManyCalendarsTests
    {
        /// <summary>
        /// The flags cover public and private, instance and static members, so one set serves both
        /// the wizard's fields and Locations' static fields.
        /// </summary>
        const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.Static;
        readonly string folder, store;
        /// <summary>
        /// Holds the text of every message box the timer answered, for tests that check what the
        /// user was told.
        /// </summary>
        readonly List<string> said = new List<string>();

        public ManyCalendarsTests()
        {
            folder = Path.Combine(Path.GetTempPath(), "acal-mmc-" + Guid.NewGuid().ToString("N"));
            store = Path.Combine(folder, "exchange");
            // The admin mailbox and both teachers' mailboxes exist as folders before anything is
            // written to them.
            foreach (string box in new[] { "admin", "ann", "bob" }) Directory.CreateDirectory(Path.Combine(store, box + "@school.example"));
            Environment.SetEnvironmentVariable("ACAL_EXCHANGE_STORE", store);
            Environment.SetEnvironmentVariable("ACAL_EXCHANGE_EWS_URL", "https://localhost/EWS/Exchange.asmx");
            // Year files and logs both go to the test's folder, set through private static fields,
            // so no test touches the user's own data.
            typeof(Locations).GetField("_appDataFolderPath", Any).SetValue(null, folder);
            typeof(Locations).GetField("_logFolderPath", Any).SetValue(null, folder);
            Info.ProductCode = "ACal";
            Environment.SetEnvironmentVariable("ACAL_OUTLOOK_STORE", Path.Combine(folder, "store"));
            Info.OutlookApplication = new Microsoft.Office.Interop.Outlook.Application();
            // The years list, the wizard's dataset and the evaluation counter are static, so each
            // is reset before this test's year is saved.
            ACalData.YearsDataset.Clear();
            ACalData.MMCDataset = new ACalMcmDataset();
            ACalData.MMCDataset.Reset(false);
            ACalRef.ExchangeEvalCounter = 0;
            SaveYear();
        }

        /// <summary>Year 2026-2027 with Mondays timetabled, sessions P1 and P2, one term of two weeks.</summary>
        static void SaveYear()
        {
            var ds = new ACalDataset();
            var y = ds.Years.NewYearsRow();
            y.YearName = "2026-2027"; y.YearStartDate = new DateTime(2026, 9, 1); y.WeekAname = "A"; y.WeekBname = "B";
            y.MondaysTimeTabled = true;
            ds.Years.AddYearsRow(y);
            var s = ds.Settings.NewSettingsRow();
            s.DayTerm = "Day"; s.WeekTerm = "Week"; s.TermTerm = "Term"; s.LastSelectedYearName = y.YearName;
            ds.Settings.AddSettingsRow(s);
            var t = ds.Terms.NewTermsRow();
            // The term spans two Mondays and only Mondays are timetabled, so each Monday lesson is
            // expected twice in a calendar.
            t.Name = "T1"; t.StartDate = new DateTime(2026, 9, 7); t.EndDate = new DateTime(2026, 9, 18); t.StartWithWeek = ""; t.Timetabled = true; t.WeekNumbering = true;
            ds.Terms.AddTermsRow(t);
            ds.CreateDayTypeRowForNormalDay();
            // The hour names the session: 9 gives P1 and 10 gives P2, each an hour long.
            for (int h = 9; h < 11; h++)
            {
                var p = ds.Sessions.NewSessionsRow();
                p.DayTypeID = ds.DayTypes[0].DayTypeID; p.Name = "P" + (h - 8); p.StartTime = DateTime.Today.AddHours(h); p.EndTime = DateTime.Today.AddHours(h + 1);
                ds.Sessions.AddSessionsRow(p);
            }
            // Weeks are filled in before saving, so the saved year already carries its week rows.
            ds.PopulateWeeksTableForAYear();
            ACalData.BasicData = ds;
            ds.SaveACalDataset();
            // The year is also added to the years list and saved, so it is listed when the wizard
            // reads that list.
            ACalData.YearsDataset.AddYear(y.YearStartDate, y.YearName, true);
            ACalData.YearsDataset.SaveYears();
        }

        /// <summary>
        /// Returns the full path, which is what Located and the mapping calls take.
        /// </summary>
        string Write(string name, string text) { string p = Path.Combine(folder, name); File.WriteAllText(p, text); return p; }

        /// <summary>
        /// An all-staff timetable: a heading row with two Monday periods, then one row per teacher
        /// keyed by full name. Each cell holds class and room separated by a space, and the second
        /// teacher's second cell holds only a space, so it has no lesson.
        /// </summary>
        const string SimsAllStaff = "<SpreadsheetTimetable><TableHeader><ColumnHeader><ColName>Mon:1</ColName><ColName>Mon:2</ColName></ColumnHeader></TableHeader>"
            + "<DataRow><CellData IsRowHeader=\"True\">Mrs Ann Lee</CellData><CellData><CellRow>10A/Ma M1</CellRow></CellData><CellData><CellRow>11B/Ma M2</CellRow></CellData></DataRow>"
            + "<DataRow><CellData IsRowHeader=\"True\">Mr Bob Hart</CellData><CellData><CellRow>9C/En E1</CellRow></CellData><CellData><CellRow> </CellRow></CellData></DataRow></SpreadsheetTimetable>";

        static object Get(object o, string name) => o.GetType().GetField(name, Any).GetValue(o);
        static void Set(object o, string name, object value) => o.GetType().GetField(name, Any).SetValue(o, value);
        /// <summary>
        /// The method is chosen by the runtime types of args, so a step without parameters is found
        /// with the empty array.
        /// </summary>
        static object Call(object o, string name, params object[] args) => o.GetType().GetMethod(name, Any, null, args.Select(a => a.GetType()).ToArray(), null).Invoke(o, args);
        static string Step(frmManageMultipleCalendars f) => Get(f, "currentStep").ToString();
        /// <summary>
        /// DoEvents lets the messages queued by the click run, so the step change is complete
        /// before the next action.
        /// </summary>
        static void Next(frmManageMultipleCalendars f) { ((Button)Get(f, "btnNext")).PerformClick(); Application.DoEvents(); }
        /// <summary>
        /// Using dynamic sets Checked on whatever control type the named field holds.
        /// </summary>
        static void Check(frmManageMultipleCalendars f, string name) => ((dynamic)Get(f, name)).Checked = true;

        /// <summary>What the Locate steps do once the file dialog gives OK (the dialog itself is modal).</summary>
        static void Located(frmManageMultipleCalendars f, string file, bool timetable, string step = "LocateTimetableDataFile")
        {
            ((OpenFileDialog)Get(f, "openFileDialog1")).FileName = file;
            // The step name is parsed into the form's own enum type, taken from the field's
            // current value.
            Set(f, "currentStep", Enum.Parse(Get(f, "currentStep").GetType(), timetable ? step : "Staff_LocateStaffDataFile"));
            Set(f, timetable ? "timetableFileHasBeenLocated" : "staffFileHasBeenLocated", true);
            // For a staff file, the earlier staff rows and tree nodes are cleared first, so a
            // second file does not add to the first.
            if (timetable) Call(f, "CopyTimetableDataFileToDataFolderAndRememberDetails");
            else { ACalData.MMCDataset.Staff.Clear(); ((TreeView)Get(f, "treeView1")).Nodes.Clear(); Call(f, "RememberDetailsOfStaffFileBeingImported"); }
        }

        /// <summary>Shows the wizard modelessly, runs act on it, and answers each message box with Yes or OK.</summary>
        void Wizard(Action<frmManageMultipleCalendars> act)
        {
            // The form is shown modelessly so act can drive it on this thread. The timer still
            // ticks while a modal message box runs its own loop, which is how boxes raised during
            // a click get answered.
            using (var frm = new frmManageMultipleCalendars())
            using (var timer = new Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form box in Application.OpenForms.Cast<Form>().Where(b => b.Visible && b != frm).ToList())
                    {
                        // A box exposing a msgbox_text field is logged by that text; any other
                        // form is logged by its type name and caption.
                        said.Add(box.GetType().GetField("msgbox_text", Any)?.GetValue(box) as string ?? box.GetType().Name + ":" + box.Text);
                        var buttons = box.Controls.OfType<Button>().ToList();
                        // A question saying an email will be sent is answered No, every other box
                        // Yes, then OK as a fallback; a box with none of these is closed.
                        var b = buttons.FirstOrDefault(x => x.Text.Replace("&", "") == (said.Last().Contains("email will") ? "No" : "Yes"))
                            ?? buttons.FirstOrDefault(x => x.Text.Replace("&", "") == "OK");
                        if (b != null) b.PerformClick(); else box.Close();
                    }
                };
                timer.Start();
                frm.Show();
                Application.DoEvents();
                act(frm);
                frm.Close();
            }
        }

        /// <summary>Walks the create route as a user does: tasks, staff CSV, SIMS timetable, sessions, staff, dates, colours, Exchange.</summary>
        string RunCreateRoute()
        {
            // The staff file links each mailbox address to the full name used as the row heading
            // in the timetable file.
            string staffCsv = Write("staff.csv", "Email,Full Name\nann@school.example,Mrs Ann Lee\nbob@school.example,Mr Bob Hart\n");
            string simsXml = Write("sims.xml", SimsAllStaff);
            // The mode is static and set before the form is created.
            MMC.SelectedActionMode = MMC.ActionMode.Create;
            string last = null;
            Wizard(f =>
            {
                Check(f, "individualTimetablesCheckBox"); Check(f, "optSIMS");
                // The numbers of Next clicks follow the create route's page order, so adding or
                // removing a wizard page shifts where Located and the ticks land.
                Next(f); Next(f);
                Located(f, staffCsv, false);
                for (int i = 0; i < 4; i++) Next(f);
                Located(f, simsXml, true);
                Next(f); Next(f);
                // Every imported teacher is selected, so each mailbox gets appointments.
                foreach (var st in ACalData.MMCDataset.Staff) st.Selected = true;
                for (int i = 0; i < 5; i++) Next(f);
                ((TextBox)Get(f, "txtEmail")).Text = "admin@school.example"; ((TextBox)Get(f, "txtPassword")).Text = "pw";
                for (int i = 0; i < 3; i++) Next(f);
                last = Step(f);
            });
            return last;
        }

        /// <summary>
        /// Reads one mailbox's calendar as sorted strings of subject, an at sign, the start cut to
        /// date, hour and minute, a bar, and the categories. A mailbox with no file counts as an
        /// empty calendar.
        /// </summary>
        List<string> Calendar(string who)
        {
            string file = Path.Combine(store, who + "@school.example", "Calendar.xml");
            return !File.Exists(file) ? new List<string>() : XDocument.Load(file).Root.Elements("Item")
                .Select(i => (string)i.Element("Subject") + "@" + ((string)i.Element("Start")).Substring(0, 16) + "|" + string.Join(", ", i.Elements("Category").Select(c => c.Value))).OrderBy(x => x).ToList();
        }

        [Fact]
        public void CreateRoute_StaffCsvAndSimsTimetable_MakesLessonsInEachSelectedMailbox()
        {
            Assert.Equal("MakeAppointments", RunCreateRoute());
            var ann = Calendar("ann");
            // Two lessons on each of two Mondays give four entries for the first teacher.
            Assert.Equal(4, ann.Count);
            // The subject is the session name plus the class part of the cell, and the class part
            // with the year added becomes a category beside the timetable category.
            Assert.Equal("P1: 10A/Ma@2026-09-07T09:00|10A/Ma 2026-2027, My Timetable 2026-2027", ann[0]);
            Assert.Equal("P2: 11B/Ma@2026-09-14T10:00|11B/Ma 2026-2027, My Timetable 2026-2027", ann[3]);
            // The blank second cell leaves the second teacher with only P1, once per Monday.
            Assert.Equal(new[] { "P1: 9C/En@2026-09-07T09:00", "P1: 9C/En@2026-09-14T09:00" }, Calendar("bob").Select(a => a.Split('|')[0]));
            Assert.True(File.Exists(Path.Combine(store, "ann@school.example", "UserConfiguration", "Calendar.CategoryList.xml")));
            // Every row with a subject is marked Created once its appointments are made.
            Assert.All(ACalData.MMCDataset.Timetable.Where(r => r.Subject != ""), r => Assert.Equal("Created", r.UpdateAction));
        }

        /// <summary>Unlicensed users may make 50 appointments in Exchange: at 50 nothing is made; at 48 the first calendar is finished and the next refused.</summary>
        [Theory]
        [InlineData(50, 0, 0, 50)]
        [InlineData(48, 4, 0, 52)]
        public void EvaluationCap_StopsCreatingAppointments(int counter, int annCount, int bobCount, int counterAfter)
        {
            ACalRef.ExchangeEvalCounter = counter;
            RunCreateRoute();
            Assert.Equal(annCount, Calendar("ann").Count);
            Assert.Equal(bobCount, Calendar("bob").Count);
            Assert.Equal(counterAfter, ACalRef.ExchangeEvalCounter);
            // The limit message is expected only when the counter starts at 50; starting from 48,
            // the second mailbox is refused without that message.
            Assert.Equal(counter >= 50, said.Any(m => m != null && m.Contains("reached the limit")));
        }

        /// <summary>
        /// One day, one period, one teaching group, two teachers and two rooms, with a single
        /// lesson that links the first of each by reference ID.
        /// </summary>
        const string Kj = "<TimetableData><Structures><StandardPeriodList><StandardPeriod><PeriodIndex>1</PeriodIndex><ShortName>Period 1</ShortName></StandardPeriod></StandardPeriodList>"
            + "<TTDayList><TTDay><TTDayId>1</TTDayId><ShortName>Day 1</ShortName></TTDay></TTDayList><TeachingGroupList><TeachingGroup RefId=\"Year07A\"><ShortName>7A</ShortName></TeachingGroup></TeachingGroupList>"
            + "<TTTeacherList><TTTeacher RefId=\"Staff001\"><Code>ABC</Code></TTTeacher><TTTeacher RefId=\"Staff002\"><Code>DEF</Code></TTTeacher></TTTeacherList>"
            + "<TTRoomList><TTRoom RefId=\"R1\"><Code>Room01</Code></TTRoom><TTRoom RefId=\"R2\"><Code>Room02</Code></TTRoom></TTRoomList></Structures><LessonList><Lesson><RefId>General001</RefId><TTDayId>1</TTDayId>"
            + "<PeriodIndex>1</PeriodIndex><TeachingGroupRefId>Year07A</TeachingGroupRefId><TTTeacherRefId>Staff001</TTTeacherRefId><TTRoomRefId>R1</TTRoomRefId></Lesson></LessonList></TimetableData>";
        /// <summary>
        /// A one-teacher template: {0} is the column headings, {1} the row heading and {2} extra
        /// empty cells, while the first data cell holds class and room as two CellRows.
        /// </summary>
        const string SimsOne = "<Timetables><TimetableData><Comment><ResourceName>Timetable - Ann Lee</ResourceName></Comment><TableHeader><ColumnHeader>{0}</ColumnHeader></TableHeader>"
            + "<TableRow><CellData>{1}</CellData><CellData><CellRow>10A/Ma</CellRow><CellRow>M1</CellRow></CellData>{2}</TableRow></TimetableData></Timetables>";

        /// <summary>Each format the wizard offers, imported by its timetable step: row count, then the first lesson as teacher|session|subject|location.</summary>
        [Theory]
        [InlineData("SIMS", "", "sims.xml", SimsAllStaff, "", "4:Mrs Ann Lee|Mon:1|10A/Ma|M1")]
        [InlineData("SIMS", "", "sims.xml", "periods", "", "2:Ann Lee|Mon:1:P1|10A/Ma|M1")]
        [InlineData("SIMS", "", "sims.xml", "days", "", "3:Ann Lee|Mon:1|10A/Ma|M1")]
        [InlineData("KJ", "", "kj.xml", Kj, "", "1:ABC|1(Day 1):Period 1|7A|Room01")]
        [InlineData("Tabulex", "", "tab.csv", "Teacher;GroupType;Group;Weeknr;Day;Lesson;Starthour;startminute;EndHour;EndMinute;Length;Subject;Room\nLee, Mrs;Class;AL;12;1;2;8;30;9;15;45;Ma;M1", "", "1:AL|8:30|12-1|2")]
        [InlineData("Engage", "", "eng.csv", "engage", "", "1:AL|Day3: Session 04|7A Ma|Lab")]
        [InlineData("Other", "CSVOneLinePerLesson", "les.csv", "Teacher,Period,Class,Room\nAL,Mon:1,7A,M1", "Period,Class,Room,Teacher", "1:AL|Mon:1|7A|M1")]
        [InlineData("Other", "CSVOneLinePerLesson", "les5.csv", "Id,Teacher,Period,Class,Room\n1,AL,Mon:1,7A,M1", "Period,Class,Room,Teacher", "1:AL|Mon:1|7A|M1")]
        [InlineData("Other", "CSVOneLinePerMemberOfStaff", "per.csv", "Code,Name,Mon:1,Mon:2\nAL,Ann,7A Ma M1,", "0,2", "2:AL|Mon:1|7A|M1")]
        [InlineData("Other", "XML", "gen.xml", "<L><Lesson><P>Mon:1</P><C>7A</C><R>M1</R><T>AL</T></Lesson></L>", "L\\Lesson\\P,L\\Lesson\\C,L\\Lesson\\R,L\\Lesson\\T", "1:AL|Mon:1|7A|M1")]
        [InlineData("Other", "XML", "TBTR1.xml", "<TBTR><LESSON PERIOD=\"Mon:1\" CLASS=\"7A\" ROOM=\"M1\" TCHR=\"AL\"/></TBTR>", "PERIOD,CLASS,ROOM,TCHR", "1:AL|Mon:1|7A|M1")]
        public void EachTimetableFormat_ImportsIntoTheTimetableTable(string from, string layout, string name, string content, string map, string expected)
        {
            // With periods as columns and the day as row heading, the session reads Mon:1:P1 and
            // two cells give two rows.
            if (content == "periods") content = string.Format(SimsOne, "<ColName>1:P1</ColName><ColName>2:P2</ColName>", "Mon", "<CellData/>");
            // With days as columns and the period as row heading, the session reads Mon:1 and
            // three cells give three rows.
            if (content == "days") content = string.Format(SimsOne, "<ColName>Mon</ColName><ColName>Tue</ColName><ColName>Wed</ColName>", "1", "<CellData/><CellData/>");
            // Twenty-nine numbered columns, then one row with class and subject at 5, teacher at
            // 10, day 3 and period 4 at 13 and 14, and the room at 19. These are expected to read
            // as session Day3: Session 04.
            if (content == "engage") content = string.Join(",", Enumerable.Range(0, 29)) + "\n,,,,,7A Ma,,,,S1,AL,,,3,4,,,,,Lab,,,,,,,,,";
            string file = Write(name, content);
            MMC.SelectedActionMode = MMC.ActionMode.Create;
            string got = null;
            Wizard(f =>
            {
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = from;
                // Adds a mapping row for this file and its extension, which the next line takes as
                // row 0.
                ACalData.MMCDataset.SaveTimetableMappings(file, Path.GetExtension(file).TrimStart('.'));
                var m = ACalData.MMCDataset.TimetableMappings[0];
                string[] k = map.Split(',');
                // Four entries name the session, subject, location and teacher headings in that
                // order.
                if (k.Length == 4) { m.FiledMappedToFullSessionName = k[0]; m.FieldMappedToSubject = k[1]; m.FieldMappedToLocation = k[2]; m.FieldMappedtoTeacher = k[3]; }
                // Two entries give the staff-code column and the first session column: 0 and 2
                // make Mon:1 and Mon:2 the sessions, so one staff line gives two rows.
                if (k.Length == 2) { m.IndexOfStaffCodeColumn = int.Parse(k[0]); m.IndexOfFirstSessionColumn = int.Parse(k[1]); }
                if (layout != "") Set(f, "timetableImportLayout", Enum.Parse(Get(f, "timetableImportLayout").GetType(), layout));
                Call(f, "ImportTimetableData");
                // Empty cells also become rows, as the all-staff case shows with four rows for
                // three lessons, so the first row with a subject is reported.
                var t = ACalData.MMCDataset.Timetable.First(r => r.Subject != "");
                got = ACalData.MMCDataset.Timetable.Count + ":" + string.Join("|", t.Teacher, t.Session, t.Subject, t.Location);
            });
            Assert.Equal(expected, got);
        }

        /// <summary>Staff from an XML file, with email, staff code and staff ID ticked and linked on the headings page: each person is a row with all three.</summary>
        [Fact]
        public void StaffXml_MappedFieldsFillEachStaffRow()
        {
            string xml = Write("staff.xml", "<Staff><Person><Email>al@school.example</Email><Code>AL</Code><Id>101</Id></Person>"
                + "<Person><Email>bh@school.example</Email><Code>BH</Code><Id>102</Id></Person></Staff>");
            MMC.SelectedActionMode = MMC.ActionMode.Create;
            string got = null;
            Wizard(f =>
            {
                Located(f, xml, false);
                Call(f, "IdentifyWhichStaffDataFileHeadingsToUse");
                // Ticks every heading two levels below the tree's root, where the Person fields
                // are expected.
                foreach (TreeNode n in ((TreeView)Get(f, "treeView1")).Nodes[0].Nodes[0].Nodes) n.Checked = true;
                Call(f, "MapStaffDataHeadings");
                foreach (var (box, heading) in new[] { ("mappedToEmailComboBox", "Email"), ("mappedToStaffCodeComboBox", "Code"), ("mappedToStaffIDComboBox", "Id") })
                {
                    var combo = (ComboBox)Get(f, box);
                    // Items are matched after Trim, as a heading in the combo box may carry
                    // padding.
                    combo.SelectedItem = combo.Items.Cast<string>().First(i => i.Trim() == heading);
                }
                Call(f, "ImportStaffData");
                got = string.Join(";", ACalData.MMCDataset.Staff.Select(r => r.Email + "|" + r.StaffCode + "|" + r.StaffID));
            });
            Assert.Equal("al@school.example|AL|101;bh@school.example|BH|102", got);
        }

        /// <summary>Back and a new one-line-per-lesson file: the heading-links page keeps its headings and stores them for the new file.</summary>
        [Fact]
        public void MapTimetableHeadings_NewFileAfterBack_KeepsTheHeadingsChosen()
        {
            MMC.SelectedActionMode = MMC.ActionMode.Create;
            string got = null;
            Wizard(f =>
            {
                Set(f, "timetableImportLayout", Enum.Parse(Get(f, "timetableImportLayout").GetType(), "CSVOneLinePerLesson"));
                Located(f, Write("a.csv", "Teacher,Period,Class,Room\nAL,Mon:1,7A,M1"), true);
                Call(f, "MapTimetableDataHeadings");
                foreach (var (box, heading) in new[] { ("fieldMappedToFullSessionNameComboBox", "Period"), ("fieldMappedToSubjectComboBox", "Class"), ("fieldMappedToLocationComboBox", "Room"), ("fieldMappedtoTeacherComboBox", "Teacher") })
                    ((ComboBox)Get(f, box)).SelectedItem = heading;
                // The second file has the same columns; the headings chosen for the first must
                // still be in effect when it is mapped and imported.
                Located(f, Write("b.csv", "Teacher,Period,Class,Room\nBH,Tue:2,9C,E2"), true);
                Call(f, "MapTimetableDataHeadings");
                Call(f, "ImportTimetableData");
                var t = ACalData.MMCDataset.Timetable[0];
                got = string.Join("|", t.Teacher, t.Session, t.Subject, t.Location);
            });
            Assert.Equal("BH|Tue:2|9C|E2", got);
        }

        /// <summary>A wizard closed after a run leaves the shared data to the next run: its boxes are ticked and read there.</summary>
        [Fact]
        public void SecondRun_TickedBoxIsRead()
        {
            RunCreateRoute();
            string step = null;
            // After a full create run, one Next from the first page is expected to reach session
            // matching.
            Wizard(f => { Check(f, "individualTimetablesCheckBox"); Next(f); step = Step(f); });
            Assert.Equal("MatchImportSessionNamesWithACalSessionNames", step);
        }

        /// <summary>Update route: the new timetable is compared with the held one (rows "Created"), per format.</summary>
        [Theory]
        [InlineData("SIMS", "", "new.xml", "sims", "Mrs Ann Lee|Mon:1|10A/Ma|M1;Mrs Ann Lee|Mon:2|11B/Ma|M2",
            "Mr Bob Hart|Mon:1|Create;Mrs Ann Lee|Mon:1|Change;Mrs Ann Lee|Mon:2|Delete")]
        [InlineData("KJ", "", "new.xml", Kj, "ABC|1(Day 1):Period 1|7B|Room01", "ABC|1(Day 1):Period 1|Change")]
        [InlineData("Other", "CSVOneLinePerLesson", "new.csv", "Teacher,Period,Class,Room\nAL,Mon:1,7A,M9\nAL,Mon:2,9C,M2\nAL,Mon:3,7A,M1",
            "AL|Mon:1|7A|M1;AL|Mon:2|8B|M2;AL|Mon:4|9D|M4;BH|Mon:1|8B|M3", "AL|Mon:1|Change;AL|Mon:2|Change;AL|Mon:3|Create;AL|Mon:4|Delete")]
        public void UpdateRoute_ComparesNewTimetableWithHeldOne(string from, string layout, string name, string content, string held, string expected)
        {
            // The new file moves the first teacher's Mon:1 class to room M7 and empties Mon:2. The
            // second teacher's lesson has no held row, so it is new.
            if (content == "sims") content = SimsAllStaff.Replace("10A/Ma M1", "10A/Ma M7").Replace("11B/Ma M2", " ");
            string file = Write(name, content);
            MMC.SelectedActionMode = MMC.ActionMode.UpdateTT;
            string got = null;
            Wizard(f =>
            {
                ACalData.MMCDataset.TaskSettings[0].ImportFrom = from;
                ACalData.MMCDataset.SaveTimetableMappings("held" + Path.GetExtension(file), Path.GetExtension(file).TrimStart('.'));
                var m = ACalData.MMCDataset.TimetableMappings[0];
                m.FiledMappedToFullSessionName = "Period"; m.FieldMappedToSubject = "Class"; m.FieldMappedToLocation = "Room"; m.FieldMappedtoTeacher = "Teacher";
                Located(f, file, true, "TTUpdateLocateFile");
                if (layout != "") Set(f, "timetableImportLayout", Enum.Parse(Get(f, "timetableImportLayout").GetType(), layout));
                // Held rows are added as if an earlier run had made them, each marked Created.
                foreach (string[] h in held.Split(';').Select(r => r.Split('|')))
                {
                    var r = ACalData.MMCDataset.Timetable.NewTimetableRow();
                    r.Teacher = h[0]; r.Session = h[1]; r.Subject = h[2]; r.Location = h[3]; r.UpdateAction = "Created";
                    ACalData.MMCDataset.Timetable.AddTimetableRow(r);
                }
                Call(f, "TTUpdateShowTTWithChanges");
                // Only six-letter actions (Create, Change, Delete) are reported. Created has seven
                // letters, so untouched held rows drop out, as the second CSV teacher's row does.
                got = string.Join(";", ACalData.MMCDataset.Timetable.Where(r => r.UpdateAction.Length == 6)
                    .Select(r => r.Teacher + "|" + r.Session + "|" + r.UpdateAction).OrderBy(x => x, StringComparer.Ordinal));
            });
            Assert.Equal(expected, got);
        }

        /// <summary>Update route after the create route (next session): the changes found are applied in each mailbox and marked done.</summary>
        [Fact]
        public void UpdateRoute_AppliesChangesInEachSelectedMailbox()
        {
            // Ann's own meeting at the time of a lesson the update deletes (held first in her calendar): it is not that lesson, so it stays.
            var meeting = new Microsoft.Exchange.WebServices.Data.Appointment(new Microsoft.Exchange.WebServices.Data.ExchangeService { Url = new Uri("https://localhost/EWS/Exchange.asmx"),
                ImpersonatedUserId = new Microsoft.Exchange.WebServices.Data.ImpersonatedUserId(Microsoft.Exchange.WebServices.Data.ConnectingIdType.SmtpAddress, "ann@school.example") })
                { Subject = "Staff meeting", Start = new DateTime(2026, 9, 7, 10, 0, 0), End = new DateTime(2026, 9, 7, 11, 0, 0) };
            // Saved before the create run, so the meeting is already in the mailbox at the time of
            // the second Monday period.
            meeting.Save(Microsoft.Exchange.WebServices.Data.SendInvitationsMode.SendToNone);
            RunCreateRoute();
            // The new file gives the first teacher French in P1, empties their P2, and fills the
            // second teacher's empty P2 with science.
            string newXml = Write("new.xml", SimsAllStaff.Replace("<CellRow> </CellRow>", "<CellRow>9C/Sc S1</CellRow>").Replace("10A/Ma M1", "10A/Fr M7").Replace("11B/Ma M2", " "));
            // A fresh dataset replaces the create run's one, as at the start of a new session.
            ACalData.MMCDataset = new ACalMcmDataset();
            MMC.SelectedActionMode = MMC.ActionMode.UpdateTT;
            Wizard(f =>
            {
                Next(f); Check(f, "optSIMS"); Next(f); Next(f);
                Located(f, newXml, true, "TTUpdateLocateFile");
                Next(f); Next(f);
                foreach (var st in ACalData.MMCDataset.Staff) st.Selected = true;
                for (int i = 0; i < 5; i++) Next(f);
            });
            // Both of the first teacher's P2 lessons are gone, but the meeting at the same hour
            // stays.
            Assert.Equal(new[] { "P1: 10A/Fr@2026-09-07T09:00", "P1: 10A/Fr@2026-09-14T09:00", "Staff meeting@2026-09-07T10:00" }, Calendar("ann").Select(a => a.Split('|')[0]));
            Assert.Equal(new[] { "P1: 9C/En@2026-09-07T09:00", "P1: 9C/En@2026-09-14T09:00", "P2: 9C/Sc@2026-09-07T10:00", "P2: 9C/Sc@2026-09-14T10:00" }, Calendar("bob").Select(a => a.Split('|')[0]));
            // Applied actions read in the past tense: P1 changed and P2 deleted for the first
            // teacher, while the second teacher's kept and new lessons both read Created.
            Assert.Equal("Changed,Deleted,Created,Created", string.Join(",", ACalData.MMCDataset.Timetable.Select(r => r.UpdateAction)));
        }

        /// <summary>Delete route: category and/or subject text, case, and the date range pick what goes from the selected mailbox.</summary>
        [Theory]
        [InlineData("My Timetable 2026-2027", "", false, "P1: 10A/Ma@10-05;Staff meeting@09-08")]
        [InlineData("", "meeting", false, "P1: 10A/Ma@09-07;P1: 10A/Ma@10-05;P2: 11B/Ma@09-07")]
        [InlineData("", "MEETING", false, "P1: 10A/Ma@09-07;P1: 10A/Ma@10-05;P2: 11B/Ma@09-07;Staff meeting@09-08")]
        [InlineData("", "MEETING", true, "P1: 10A/Ma@09-07;P1: 10A/Ma@10-05;P2: 11B/Ma@09-07")]
        [InlineData("My Timetable 2026-2027", "11B", false, "P1: 10A/Ma@09-07;P1: 10A/Ma@10-05;Staff meeting@09-08")]
        [InlineData("My Timetable 2026-2027", "", false, "P1: 10A/Ma@10-05;Staff meeting@09-08", "Deploy via email")]
        public void DeleteRoute_FiltersWhatIsDeleted(string category, string text, bool ignoreCase, string left, string deployedBy = "Deploy to Exchange")
        {
            var svc = new Microsoft.Exchange.WebServices.Data.ExchangeService { Url = new Uri("https://localhost/EWS/Exchange.asmx"),
                ImpersonatedUserId = new Microsoft.Exchange.WebServices.Data.ImpersonatedUserId(Microsoft.Exchange.WebServices.Data.ConnectingIdType.SmtpAddress, "ann@school.example") };
            // Days are offsets from a base day; each appointment starts at 9:00 and lasts an hour.
            foreach (var (subject, day, cat) in new[] { ("P1: 10A/Ma", 7, "My Timetable 2026-2027"), ("P2: 11B/Ma", 7, "My Timetable 2026-2027"), ("Staff meeting", 8, "Events 2026-2027"), ("P1: 10A/Ma", 35, "My Timetable 2026-2027") })
            {
                var a = new Microsoft.Exchange.WebServices.Data.Appointment(svc) { Subject = subject, Start = new DateTime(2026, 8, 31).AddDays(day).AddHours(9) };
                a.End = a.Start.AddHours(1); a.Categories.Add(cat);
                a.Save(Microsoft.Exchange.WebServices.Data.SendInvitationsMode.SendToNone);
            }
            // One selected teacher, one empty staff-mapping row and the deployment method are
            // saved before the wizard opens.
            var st = ACalData.MMCDataset.Staff.NewStaffRow(); st.Email = "ann@school.example"; st.StaffCode = "AL"; st.Selected = true;
            ACalData.MMCDataset.Staff.AddStaffRow(st);
            ACalData.MMCDataset.StaffMappings.AddStaffMappingsRow(ACalData.MMCDataset.StaffMappings.NewStaffMappingsRow());
            ACalData.MMCDataset.TaskSettings[0].DeploymentMethod = deployedBy;
            ACalData.MMCDataset.SaveACalManagerDataset();
            MMC.SelectedActionMode = MMC.ActionMode.Delete;
            Wizard(f =>
            {
                Next(f); Next(f);
                ((ComboBox)Get(f, "categoryComboBox")).Text = category; ((TextBox)Get(f, "txtSearchText")).Text = text;
                ((CheckBox)Get(f, "chkIgnoreCase")).Checked = ignoreCase; ((CheckBox)Get(f, "chkConfirmDeletions")).Checked = false;
                Next(f);
                Check(f, "optStartDate"); Check(f, "optEndDate");
                ((DateTimePicker)Get(f, "dateTimePickerUpdateFrom")).Value = new DateTime(2026, 9, 1); ((DateTimePicker)Get(f, "dateTimePickerUpdateTo")).Value = new DateTime(2026, 9, 30);
                // Next is clicked until the delete step, at most six times, with the admin details
                // filled in again each time in case that page is showing.
                for (int i = 0; i < 6 && Step(f) != "DeleteFromExchange"; i++)
                {
                    ((TextBox)Get(f, "txtEmail")).Text = "admin@school.example"; ((TextBox)Get(f, "txtPassword")).Text = "pw";
                    Next(f);
                }
            });
            // Each entry is cut to its subject and month-day, dropping the year, time and
            // categories, so a lesson reads P1: 10A/Ma@10-05.
            Assert.Equal(left, string.Join(";", Calendar("ann").Select(a => a.Substring(0, a.IndexOf('@') + 11).Replace("@2026-", "@"))));
        }
    }
}
