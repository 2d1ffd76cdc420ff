using System;
using System.Data;
using System.IO;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// What the user did with ACal (ACalUsageLog.xml): one entry per action with a count and a
    /// note, sent in batches to the SchoolService web service and marked submitted once accepted.
    /// </summary>
    public partial class ACalUsageLog {
        /// <summary>
        /// Each action's value is the ID sent to the web service; _9010.._9035 are the print
        /// modes and options (001 frmPrint).
        /// </summary>
        public enum Action {
            NewAppointmentPeriod = 1,
            SentDataToAColleague = 2,
            CreateTermDateAppointments = 3,
            CreateDayAppointments = 4,
            CreateEventAppointments = 5,
            DeletedEvents = 6,
            TimetableUpdateAppointments = 7,
            CreateTimetableAppointments = 8,
            InstalledUnlicenced = 9,
            EmailedDataForManyStaff = 10,
            CopyTempate = 11,
            CreateTemplate = 12,
            ConnectToOffice365 = 13,
            ConnectToOtherExchange = 14,
            ExchangeJobComplete = 15,
            ExchangeDelete = 16,
            CreateNewTimetable = 17,
            CreateNewTimetableForSharedCalendar = 18,
            TimetableImportFromSIMS = 19,
            TimetableImportFromKJTimeTabler = 20,
            TimetableImportFromTabulex = 21,
            TimetableImportFromEngage = 22,
            TimetableImportFromNovaT = 23,
            _9010 = 9010,
            _9011 = 9011,
            _9012 = 9012,
            _9013 = 9013,
            _9020 = 9020,
            _9021 = 9021,
            _9022 = 9022,
            _9023 = 9023,
            _9024 = 9024,
            _9030 = 9030,
            _9031 = 9031,
            _9032 = 9032,
            _9033 = 9033,
            _9034 = 9034,
            _9035 = 9035
        }

        private static string FilePath => $"{Locations.AppDataFolderPath}\\{ACalStrings.UsageLogEntiresName}";

        public void ReadLogFromXML() {
            try {
                Clear();
                if (File.Exists(FilePath)) {
                    ReadXml(FilePath);
                }
            } catch (Exception ex) {
                Log.Error(ex);
                Clear();
            }
        }

        public void AddLogEntry(Action action) {
            AddLogEntry(action, 1, string.Empty);
        }

        public void AddLogEntry(Action action, int number, string notes) {
            LogEntriesRow r = LogEntries.NewLogEntriesRow();
            r.ActionID = (int)action;
            r.ActionName = action.ToString();
            r.Number = number;
            r.Notes = notes ?? string.Empty;
            r.Date = DateTime.Now;
            LogEntries.AddLogEntriesRow(r);
            SaveLog();
        }

        private void SaveLog() {
            try {
                WriteXml(FilePath);
                AcceptChanges();
            } catch (Exception ex) {
                Log.Error(ex);
            }
        }

        /// <summary>
        /// Sends the entries not yet submitted (the user's address, a line break, the entries'
        /// XML) to the
        /// SchoolService (its URL is the web reference's setting). A refusal or an unreachable
        /// service leaves them for the next batch.
        /// </summary>
        public void SubmitActionLogBatchToWeb() {
            ACalUsageLog batch = new ACalUsageLog();
            foreach (LogEntriesRow r in LogEntries) {
                if (!r.Submitted) {
                    batch.LogEntries.ImportRow(r);
                }
            }

            if (batch.LogEntries.Count == 0) {
                return;
            }

            try {
                using (CyviTia.AddinUtils.SchoolService.SchoolService service = new CyviTia.AddinUtils.SchoolService.SchoolService()) {
                    string result = service.LogActionBatch($"{Info.UsersSMTPAddress}\n{batch.GetXml()}");
                    Log.Record($"Usage log batch of {batch.LogEntries.Count} sent: {result}");
                }
            } catch (Exception ex) {
                Log.Record($"Usage log not sent: {ex.Message}");
                return;
            }

            foreach (LogEntriesRow r in LogEntries) {
                r.Submitted = true;
            }

            SaveLog();
        }
    }
}
