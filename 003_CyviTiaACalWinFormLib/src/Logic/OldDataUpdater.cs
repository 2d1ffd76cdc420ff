/*
 * Converts a calendar saved in the old single-file XML layout into the per-year data files used
 * now, once the user agrees. CreateNewDatasetFilesBasedOnOldOne runs the whole import in order. It
 * stops if new-format data already exists, if no old file is found, if the old file has no year
 * starting within the last two years, or if the user answers No. Otherwise it adds the recent old
 * years to ACalData.YearsDataset, then for each year selects it, builds an ACalDataset, copies the
 * terms and events in that year's date range plus the session times, and saves it. The old data,
 * the year start dates, the running counts and the message text are held in fields shared by these
 * steps, and the final summary reads them.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Data.Old_data;

namespace CyviTia.ACalWinFormLib.Logic
{
    public class OldDataUpdater
    {
        /// <summary>
        /// Filled only after the early checks pass; the Copy methods and the year checks all read
        /// from it, so they must run after ReadXml.
        /// </summary>
        private SchoolCalendar oldACalData; //old data read into this dataset
        /// <summary>
        /// Shared buffer for both message boxes: the consent prompt and the final summary each
        /// clear it with Length = 0 before writing, so text from one is not shown in the other.
        /// </summary>
        private StringBuilder sbSummary = new StringBuilder();
        /// <summary>
        /// Set as a side effect of ThereIsNoDataInTheOldFormat; it stays empty until that check
        /// runs, and ReadXml uses it afterwards.
        /// </summary>
        private string oldACalDataFilePath = string.Empty;
        private string newDataFilePath = Locations.AppDataFolderPath + "\\" + ACalStrings.DeprecatedDataFileName;
        private bool oldDataHasTwoWeeklyTimetable;
        /// <summary>
        /// Recomputed by each CopySessions call; false when any old session name holds a '[' day
        /// prefix, which adds the extra paragraph to the summary.
        /// </summary>
        private bool allDaysAreNormal;
        /// <summary>
        /// The term and event counts add up over every year processed and are not reset, so the
        /// summary shows totals for the whole import.
        /// </summary>
        private int termsImportedCount;
        private int eventsImportedCount;
        /// <summary>
        /// Reset to zero at the start of each CopySessions call, so it holds only the count for the
        /// last year.
        /// </summary>
        private int sessionsImportedCount;
        /// <summary>
        /// Start date of each year in ACalData.YearsDataset, in the order of its Years table; built
        /// by CreateYearsFile and indexed by the same i as the year loop, so entry i + 1 ends year
        /// i's copy range.
        /// </summary>
        private DateTime[] startDates;


        public OldDataUpdater()
        {
            
        }

        ///<summary>
        ///Convert the old data to the new format.
        ///</summary>
        public void CreateNewDatasetFilesBasedOnOldOne()
        {
            // The checks run before any reading, so the old file is only loaded once it is known
            // to exist and no new-format data is present.
            if (ThereIsAlreadyADataFileInTheNewFormat())
            {
                return;
            }

            if (ThereIsNoDataInTheOldFormat())
            {
                return;
            }


            oldACalData = new SchoolCalendar();
            // The whole old calendar is loaded here; it must come before the age check, which
            // reads its SchoolYears table.
            oldACalData.ReadXml(oldACalDataFilePath);

            if (!OldDataNoLessThanTwoYearsOld())
            {
                return;
            }

            if (UserDoesNotWantToUpdateData())
            {
                return;
            }

            // Adds the recent old years to the years dataset and fills startDates, which the loop
            // below depends on.
            CreateYearsFile();

            //now I have found out how many files/ years I will have create.
            //With a new years datset created and a filename for each year I can write a steather
            //of ACalDatasets, one for each year.


            for (int i = 0; i < ACalData.YearsDataset.Years.Count; i++)
            {
                string yearName = ACalData.YearsDataset.Years[i].DisplayName;
                // The year is marked selected and saved before the new ACalDataset is created, and
                // its Years[0].YearStartDate is read right after, so this order ties each new
                // dataset to year i.
                ACalData.YearsDataset.MarkYearAsSelected(yearName);

                ACalData.YearsDataset.SaveYears();

                ACalDataset newACalData = new ACalDataset();
                newACalData.ReadACalDatasetFromXMLOrCreateDefaultValues();

                // One day is taken off because CopyTerms and CopyEvents compare with a strict '>':
                // with a year starting on day D, a term starting on D is still copied because D is
                // later than D minus one day.
                DateTime startDateForRangeToCopy = newACalData.Years[0].YearStartDate.AddDays(-1);
                DateTime endDateForRangeToCopy;

                //if this is the last Year in the dataset DateTime.MaxValue otherwise the start date 
                //of the next year.

                if (i == startDates.Length - 1)
                {
                    // The last year's range is open-ended, so every later term and event goes into
                    // it.
                    endDateForRangeToCopy = DateTime.MaxValue;
                }
                else
                {
                    // The next year's start is an exclusive upper bound, so a term starting on
                    // that day is left for the next pass, where it falls after that year's shifted
                    // lower bound.
                    endDateForRangeToCopy = startDates[i + 1];
                }

                CopyTerms(newACalData, startDateForRangeToCopy, endDateForRangeToCopy);
                CopyEvents(newACalData, startDateForRangeToCopy, endDateForRangeToCopy);

                // Sessions are not date-bound, so the same old session times are copied into every
                // year's dataset.
                CopySessions(newACalData);

                newACalData.SaveACalDataset();
            }

            // Summary reads the counts collected over all years, so it is shown once, after the
            // loop.
            MessageBox.Show(Summary(), "Import Complete", MessageBoxButtons.OK);

        }


        private string Summary()
        {
            sbSummary.Length = 0;

            sbSummary.AppendLine("Academic Calendar 4 has imported: ");
            sbSummary.AppendLine(ACalData.YearsDataset.Years.Count.ToString() + " years");
            sbSummary.AppendLine(termsImportedCount.ToString() + " terms");
            sbSummary.AppendLine(eventsImportedCount.ToString() + " events");

            // allDaysAreNormal comes from the last CopySessions call; the old sessions are the
            // same for every year, so that one result covers them all.
            if (!allDaysAreNormal)
            {
                sbSummary.AppendLine();
                sbSummary.AppendLine("Your data indicated that certain sessions did not occur every day");
                sbSummary.AppendLine("but only on certain days of the week.");
                sbSummary.AppendLine();
                sbSummary.AppendLine("Academic Calendar 4's new way of dealing with this is not compatible");
                sbSummary.AppendLine("with the old system so only the sessions that seemed to occur on");
                sbSummary.AppendLine("a normal day have been included.");
                sbSummary.AppendLine();
                sbSummary.AppendLine("Go to the Session tab of the Setup Data form and create a new Day Type");
                sbSummary.AppendLine("if necessary.");
                sbSummary.AppendLine();
            }

            sbSummary.Append("When you click OK the Setup data form will open so that you can take a look at ");
            sbSummary.AppendLine("the data that was imported and confirm or edit it.");

            return sbSummary.ToString();
        }


        /// <summary>
        /// Copies each old term whose first day lies strictly between startDate and endDate; only
        /// Firstday is tested, so a term may end after endDate and still be copied in full.
        /// </summary>
        private void CopyTerms(ACalDataset newACalData, DateTime startDate, DateTime endDate)
        {
            for (int j = 0; j < oldACalData.TermDates.Count; j++)
            {

                if (oldACalData.TermDates[j].Firstday > startDate && oldACalData.TermDates[j].Firstday < endDate)
                {

                    ACalDataset.TermsRow term = newACalData.Terms.NewTermsRow();

                    term.StartDate = oldACalData.TermDates[j].Firstday;
                    term.EndDate = oldACalData.TermDates[j].Lastday;
                    term.Timetabled = oldACalData.TermDates[j].Timetabled;
                    term.WeekNumbering = oldACalData.TermDates[j].Numbering;
                    term.RestartNumbering = oldACalData.TermDates[j].RestartNumbering;
                    term.Name = oldACalData.TermDates[j].Name;

                    // StartWithWeek is copied only when the old row has one.
                    if (oldACalData.TermDates[j].StartWithWeek != null)
                    {
                        term.StartWithWeek = oldACalData.TermDates[j].StartWithWeek;
                    }

                    newACalData.Terms.AddTermsRow(term);
                    termsImportedCount++;
                }
            }
        }


        /// <summary>
        /// Adds the old session times to the normal day type of newACalData. Sessions are read in
        /// StartTime order so they are added in time order, and a row that fails to convert is
        /// skipped without stopping the rest.
        /// </summary>
        private void CopySessions(ACalDataset newACalData)
        {
            allDaysAreNormal = true;
            foreach (SchoolCalendar.SchoolDaySlotsRow sessionRow in oldACalData.SchoolDaySlots)
            {
                // A '[' anywhere in a name marks a day-specific session; one is enough to set the
                // summary note.
                if (sessionRow.Name.Contains('['))
                {
                    allDaysAreNormal = false;
                }
            }

            // The normal day type is created first because each imported session is linked to its
            // id.
            newACalData.CreateDayTypeRowForNormalDay();
            int NormalDayId = newACalData.NormalDayIdFromYear();

            DataView SchoolDaySlotsDataView = new DataView(oldACalData.SchoolDaySlots);
            SchoolDaySlotsDataView.Sort = "StartTime";
            sessionsImportedCount = 0;
            foreach (DataRowView row in SchoolDaySlotsDataView)
            {
                string sessionNamePrefix = GetDaysPrefixFromSession(row["Name"].ToString());
                // Only unprefixed names or prefixes longer than four characters are imported:
                // "[Mo] P1" gives "[Mo]", four characters, and is skipped, while "[Mon] P1" gives
                // "[Mon]", five characters, and is kept.
                if (sessionNamePrefix == "" || sessionNamePrefix.Length > 4)
                {
                    try
                    {
                        ACalDataset.SessionsRow aSession = newACalData.Sessions.NewSessionsRow();

                        aSession.DayTypeID = NormalDayId;

                        DateTime startTimeWithoutDate = (DateTime)row["StartTime"];
                        // Only the time of day is kept and placed on today's date: an old value of
                        // 09:00 on any date becomes 09:00 today.
                        DateTime startTimeWithDateAndSeconds = DateTime.Today + startTimeWithoutDate.TimeOfDay;
                        aSession.StartTime = startTimeWithDateAndSeconds;

                        DateTime endTimeWithoutDate = (DateTime)row["EndTime"];
                        DateTime endTimeWithDateAndSeconds = DateTime.Today + endTimeWithoutDate.TimeOfDay;
                        aSession.EndTime = endTimeWithDateAndSeconds;

                        // The day prefix is dropped from the stored name, so "[Mon] P1" is saved
                        // as "P1".
                        aSession.Name = OldSessionNameWithoutPrefix(row["Name"].ToString());

                        aSession.Timetabled = true;

                        if (aSession.EndTime < aSession.StartTime)
                        {
                            sbSummary.AppendLine("");
                        }
                        newACalData.Sessions.AddSessionsRow(aSession);

                        sessionsImportedCount++;
                    }
                    catch (Exception)
                    {
                    }
                }
            }
        }


        /// <summary>
        /// Copies each old event whose start is after startDate and whose end is before endDate, so
        /// an event is copied into a year only when it lies wholly inside that year's range.
        /// </summary>
        private void CopyEvents(ACalDataset newACalData, DateTime startDate, DateTime endDate)
        {
            for (int j = 0; j < oldACalData.Events.Count; j++)
            {

                if (oldACalData.Events[j].StartDate > startDate && oldACalData.Events[j].EndDate < endDate)
                {

                    ACalDataset.EventsRow evRow = newACalData.Events.NewEventsRow();

                    evRow.Start = oldACalData.Events[j].StartDate;
                    evRow.End = oldACalData.Events[j].EndDate;
                    evRow.Subject = oldACalData.Events[j].Name;

                    // Category is copied only when the old row has one.
                    if (oldACalData.Events[j].Category != null)
                    {
                        evRow.Category = oldACalData.Events[j].Category;
                    }

                    evRow.AllDay = oldACalData.Events[j].AllDay;

                    // Start and end times are copied only for events that are not all-day; all-day
                    // rows get no times here.
                    if (!evRow.AllDay)
                    {
                        evRow.StartTime = oldACalData.Events[j].StartTime;
                        evRow.EndTime = oldACalData.Events[j].EndTime;
                    }

                    newACalData.Events.AddEventsRow(evRow);

                    eventsImportedCount++;
                }
            }
        }


        /// <summary>
        /// Adds each old school year that starts within the last two years to
        /// ACalData.YearsDataset, ordered by the SchoolYear text, then records the start date of
        /// every year in that dataset into startDates. A year whose row cannot be added is skipped
        /// without a message.
        /// </summary>
        private void CreateYearsFile()
        {
            DataView schoolYearsDataView = new DataView(oldACalData.SchoolYears);

            schoolYearsDataView.Sort = "SchoolYear";
            // The cut-off is today minus two years, written as a date string in the filter;
            // OldDataNoLessThanTwoYearsOld applies the same test row by row.
            schoolYearsDataView.RowFilter = "[StartDate] > '" + DateTime.Today.AddYears(-2).ToString() + "'";

            foreach (DataRowView row in schoolYearsDataView)                 
            {
                try
                {
                    AddYearToYearsDataset(row);
                }
                catch (Exception)
                {
                }
            }

            // startDates is sized from the years dataset after the adds, so its length matches the
            // Years.Count used by the main loop.
            startDates = new DateTime[ACalData.YearsDataset.Years.Count];

            for (int i = 0; i < ACalData.YearsDataset.Years.Count; i++)
            {
                startDates[i] = ACalData.YearsDataset.Years[i].StartDate;
            }

        }


        /// <summary>
        /// Registers one old year under a file name made from its SchoolYear text, marks it
        /// selected and saves the years file straight away.
        /// </summary>
        private static void AddYearToYearsDataset(DataRowView oldYear)
        {
            string fileName = oldYear["SchoolYear"].ToString();
            // Slashes and backslashes are path separators, so they become hyphens: "A/B" is stored
            // as "A-B", and that same name is passed to MarkYearAsSelected.
            if (fileName.Contains("/")) fileName = fileName.Replace("/", "-");
            if (fileName.Contains(@"\")) fileName = fileName.Replace(@"\", "-");

            ACalData.YearsDataset.AddYear((DateTime)oldYear["StartDate"], fileName, false);

            ACalData.YearsDataset.MarkYearAsSelected(fileName);

            ACalData.YearsDataset.SaveYears();
        }


        /// <summary>
        /// Returns true when the DeprecatedDataFileName file exists, or when the years file exists,
        /// lists at least one year and the file named by SelectedYearFileName exists; otherwise
        /// false, which lets the import go on.
        /// </summary>
        private bool ThereIsAlreadyADataFileInTheNewFormat()
        {
            if (System.IO.File.Exists(Locations.AppDataFolderPath + "\\" + ACalStrings.DeprecatedDataFileName))
            {
                return true;
            }
            else if (System.IO.File.Exists(Locations.AppDataFolderPath + "\\" + ACalStrings.YearsDataFileName))
            {
                // Reads the years file into the shared ACalData.YearsDataset before its rows are
                // checked.
                ACalData.YearsDataset.ReadYearsFromXML();

                foreach (ACalYears.YearsRow year in ACalData.YearsDataset.Years)
                {
                    if (System.IO.File.Exists(Locations.AppDataFolderPath + "\\" + ACalData.YearsDataset.SelectedYearFileName()))
                    {
                        return true;
                    }
                }
                return false;
            }
            else
            {
                return false;
            }
        }


        /// <summary>
        /// Looks up the old file and stores its path in oldACalDataFilePath as a side effect; the
        /// caller reads that field later, so this check must run before ReadXml.
        /// </summary>
        private bool ThereIsNoDataInTheOldFormat()
        {
            oldACalDataFilePath = GetOldDataFilePath();
            if (string.IsNullOrEmpty(oldACalDataFilePath))
            {
                return true;
            }
            return false;
        }


        /// <summary>
        /// Shows the import prompt with Yes and No buttons; true means the user chose No and the
        /// import stops. It reuses the shared sbSummary buffer.
        /// </summary>
        private bool UserDoesNotWantToUpdateData()
        {
            sbSummary.Length = 0;
            sbSummary.AppendLine("Academic Calendar 4 uses a new data format.");
            sbSummary.AppendLine();
            sbSummary.AppendLine("It has found a data file in the old format.");
            sbSummary.AppendLine();
            sbSummary.AppendLine("Academic Calendar 4 can import term dates, events and session times and will create a separate file for each academic year found. ");
            sbSummary.AppendLine();
            sbSummary.AppendLine("It cannot cope with session times for different types of days and does not import timetable details.");
            sbSummary.AppendLine();
            sbSummary.AppendLine("Click Yes to import the old data or No to ignore it.");
            sbSummary.AppendLine();
            sbSummary.Append("If you click Yes Academic Calendar will import the last two years");
            sbSummary.AppendLine(" with their term dates, session times and events.");
            if (MessageBox.Show(sbSummary.ToString(), "Import old data?",
                MessageBoxButtons.YesNo) == DialogResult.No)
            {
                return true;
            }
            return false;
        }


        /// <summary>
        /// Same lookup as ThereIsNoDataInTheOldFormat, but returns the path, or an empty string
        /// when none is found.
        /// </summary>
        private string FindOldDataFilePath()
        {
            oldACalDataFilePath = GetOldDataFilePath();
            if (string.IsNullOrEmpty(oldACalDataFilePath))
            {
                return string.Empty;
            }
            return oldACalDataFilePath;
        }


        /// <summary>
        /// Tries fixed locations in order and returns the first AcademicCalendar.xml that exists:
        /// the Personal, MyDocuments, ApplicationData, LocalApplicationData and
        /// CommonApplicationData folders, then an "Academic Calendar" subfolder of Personal.
        /// Returns an empty string when none exists.
        /// </summary>
        private string GetOldDataFilePath()
        {
            string testPath = string.Empty;

            testPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\AcademicCalendar.xml";

            if (System.IO.File.Exists(testPath))
            {
                return testPath;
            }

            testPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + @"\AcademicCalendar.xml";

            if (System.IO.File.Exists(testPath))
            {
                return testPath;
            }

            testPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\AcademicCalendar.xml";
            if (System.IO.File.Exists(testPath))
            {
                return testPath;
            }

            testPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\AcademicCalendar.xml";
            if (System.IO.File.Exists(testPath))
            {
                return testPath;
            }

            testPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\AcademicCalendar.xml";
            if (System.IO.File.Exists(testPath))
            {
                return testPath;
            }

            // The file in the subfolder is only tested once the folder itself is found.
            testPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\Academic Calendar";
            if (System.IO.Directory.Exists(testPath))
            {
                testPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\Academic Calendar\AcademicCalendar.xml";
                if (System.IO.File.Exists(testPath))
                {
                    return testPath;
                }
            }

            return string.Empty;
        }


        /// <summary>
        /// Returns true when at least one old school year starts after today minus two years. A row
        /// whose StartDate cannot be read throws and is skipped, so only readable rows count.
        /// </summary>
        private bool OldDataNoLessThanTwoYearsOld()
        {
            bool thereIsDataFor2017 = false;

            foreach (SchoolCalendar.SchoolYearsRow year in oldACalData.SchoolYears)
            {
                try
                {
                    if (year.StartDate > DateTime.Today.AddYears(-2))
                    {
                        thereIsDataFor2017 = true;
                    }
                }
                catch (Exception)
                {
                }
            }
            return thereIsDataFor2017;
        }


        /// <summary>
        /// Strips a "[...]" day prefix by trimming the text after the first ']', so "[Mon] P1"
        /// gives "P1". With a '[' but no ']', IndexOf gives -1, the substring starts at 0 and the
        /// whole name is returned trimmed.
        /// </summary>
        private string OldSessionNameWithoutPrefix(string oldSessionName)
        {
            try
            {
                //if it doesn't include a "[" then leave it as it is.
                if (oldSessionName.Contains('['))
                {
                    return oldSessionName.Substring(oldSessionName.IndexOf(']') + 1).Trim();
                }
                else
                {
                    return oldSessionName;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return oldSessionName;
            }
        }


        /// <summary>
        /// Returns the first "[...]" part of a session name with its brackets, or an empty string
        /// when there is none; CopySessions decides from its length whether to import the session.
        /// </summary>
        private string GetDaysPrefixFromSession(string sessionName)
        {
            string prefix = string.Empty;
            if (sessionName.Contains('['))
            {
                int startIndex = sessionName.IndexOf('[');
                int endIndex = sessionName.IndexOf(']', startIndex);
                // The brackets are included, so "[Mon] P1" gives "[Mon]". Without a ']' after the
                // '[', the prefix stays empty.
                if (endIndex >= 0)
                {
                    prefix = sessionName.Substring(startIndex, endIndex - startIndex + 1);
                }
            }
            return prefix;
        }

    }
}
