using System;
using System.Data;
using System.IO;
using Microsoft.Office.Interop.Outlook;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// The rows of the term view (frmTimetableView, ACalDummyData.xml): a header row per week,
    /// a row per appointment or empty timetable slot, and the free periods found while the
    /// timetable appointments are made.
    /// </summary>
    public partial class ACalDummyData {
        /// <summary>Set while ACal writes appointments, so the item events do not add rows as well.</summary>
        public bool SuspendDummyDataCreationInOutlookAppointmentItemEvents { get; set; }

        private static string FilePath => $"{Locations.AppDataFolderPath}\\ACalDummyData.xml";

        public void ReadDummyDataFromXML() {
            try {
                Clear();
                if (File.Exists(FilePath)) {
                    ReadXml(FilePath);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Reading the term view data", FilePath);
                Clear();
            }
        }

        public void SaveDummyDataToXML() {
            try {
                WriteXml(FilePath);
                AcceptChanges();
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Saving the term view data", FilePath);
            }
        }

        /// <summary>
        /// Starts the view afresh (clear) and searches the current calendar for the appointments
        /// already there from the year's start; the add-in hands the results, tagged
        /// "ACal DummyData", to AddRowsForExistingAppointments.
        /// </summary>
        public void Initiate(bool clear) {
            if (clear) {
                Clear();
            }

            try {
                MAPIFolder folder = CurrentCalendarFolder.OutlookFolder;
                if (folder == null) {
                    return;
                }

                string scope = "'" + folder.FolderPath.Replace("'", "''") + "'";
                string filter = PropTag.Start + ">='" + ACalData.BasicData.StartDateForCurrentYear().ToShortDateString() + "'";
                Info.OutlookApplication.AdvancedSearch(scope, filter, false, "ACal DummyData");
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Searching for existing appointments");
            }
        }

        private AppointmentsRow NewRowFor(DateTime dateAndTime) {
            AppointmentsRow r = Appointments.NewAppointmentsRow();
            r.DateAndTime = dateAndTime;
            r.Day = dateAndTime.ToLongDateString();
            r.Term = ACalData.BasicData.TermNameFromDate(dateAndTime.Date);
            return r;
        }

        /// <summary>A row heading the week (all day, at the week's first midnight).</summary>
        public void AddWeekHeaderRow(DateTime weekStart, string weekName) {
            AppointmentsRow r = NewRowFor(weekStart.Date);
            r.Subject = weekName;
            r.MainCategory = ACalCategories.TermDatesCategoryName();
            r.AllDay = true;
            Appointments.AddAppointmentsRow(r);
        }

        /// <summary>A free period of the day: date plus the session's start and end times.</summary>
        public void AddFreePeriodData(DateTime day, DateTime startTime, DateTime endTime, string sessionName) {
            FreePeriodsRow r = FreePeriods.NewFreePeriodsRow();
            r.Start = day.Date + startTime.TimeOfDay;
            r.End = day.Date + endTime.TimeOfDay;
            r.Subject = sessionName;
            FreePeriods.AddFreePeriodsRow(r);
        }

        /// <summary>An empty timetable slot, which the view lets the user fill.</summary>
        public void AddAppointmentRowWithoutAppointment(DateTime day, DateTime startTime, string sessionName) {
            AppointmentsRow r = NewRowFor(day.Date + startTime.TimeOfDay);
            r.Subject = sessionName + ": ";
            r.EntryID = string.Empty;
            r.TTSlot = true;
            Appointments.AddAppointmentsRow(r);
        }

        /// <summary>The row of an appointment, replacing the row it had already.</summary>
        public void AddAppointmentRowFromAppointment(AppointmentItem appt, bool ttSlot) {
            for (int i = Appointments.Count - 1; i >= 0; i--) {
                if (Appointments[i].RowState != DataRowState.Deleted && !Appointments[i].IsNull(Appointments.EntryIDColumn)
                    && Appointments[i].EntryID == appt.EntryID) {
                    Appointments[i].Delete();
                }
            }

            AppointmentsRow r = NewRowFor(appt.Start);
            r.Subject = appt.Subject;
            r.Location = appt.Location;
            r.Notes = appt.Body;
            r.EntryID = appt.EntryID;
            r.AllDay = appt.AllDayEvent;
            r.TTSlot = ttSlot;
            // The term view filters and colours rows by the class category ticked on its check
            // boxes, the appointment's first one ("Maths 2026-2027" of a My Timetable lesson).
            r.MainCategory = string.IsNullOrEmpty(appt.Categories) ? string.Empty : appt.Categories.Split(',')[0].Trim();
            r.Colour = ColourOfCategory(r.MainCategory);
            Appointments.AddAppointmentsRow(r);
        }

        private static string ColourOfCategory(string name) {
            foreach (ACalDataset.CategoriesRow c in ACalData.BasicData.Categories) {
                if (c.RowState != DataRowState.Deleted && c.Name == name) {
                    return c.ColourName;
                }
            }

            foreach (ACalTimetable.CategoriesRow c in ACalData.Timetable.Categories) {
                if (c.RowState != DataRowState.Deleted && c.Name == name) {
                    return c.ColourName;
                }
            }

            return string.Empty;
        }

        /// <summary>Adds the appointments an "ACal DummyData" search found; other items are passed over.</summary>
        public void AddRowsForExistingAppointments(Results results) {
            for (int i = 1; i <= results.Count; i++) {
                object item = results[i];
                if (item is AppointmentItem appt) {
                    AddAppointmentRowFromAppointment(appt, false);
                }
            }
        }
    }
}
