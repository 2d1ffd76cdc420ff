/*
 * Holds a single shared instance of each dataset and helper object for the library. The static
 * constructor creates them all once, so every form reads and writes the same data.
 */
namespace CyviTia.ACalWinFormLib.Data
{
    public static class ACalData
    {
        public static ACalDataset BasicData;

        public static ACalFolders CalenderFolders;

        public static ACalLicencedUsers LicencedUsers;

        public static ACalMcmDataset MMCDataset;

        public static ACalYears YearsDataset;

        public static ACalUsageLog UsageLog;

        public static ACalTimetable Timetable;

        public static EngageDemoDataSet Engage;

        public static ACalDummyData DummyData;

        public static ACalViewModel ViewModel;

        static ACalData()
        {
            BasicData = new ACalDataset();
            CalenderFolders = new ACalFolders();
            LicencedUsers = new ACalLicencedUsers();
            MMCDataset = new ACalMcmDataset();
            YearsDataset = new ACalYears();
            UsageLog = new ACalUsageLog();
            // Only the usage log is loaded from XML here, on first use of the class. The other
            // datasets are just constructed, so callers such as the years form load their own
            // data.
            UsageLog.ReadLogFromXML();
            Timetable = new ACalTimetable();
            ViewModel = new ACalViewModel();
            DummyData = new ACalDummyData();
        }
    }
}
