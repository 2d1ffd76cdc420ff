using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// The mail items already seen by the mail checker, and for each Inbox the time up to which
    /// it has been scanned. A new entry ID raises NewMailReceived once; an entry ID already in the
    /// list is ignored. Both lists are kept in one XML file in the data folder between sessions.
    /// </summary>
    public class SyncItems
    {
        public delegate void NewMailReceivedHandler(object sender, SyncItem e);
        public event NewMailReceivedHandler NewMailReceived;

        private List<SyncItem> syncItems = new List<SyncItem>();
        private List<SyncTime> syncTimes = new List<SyncTime>();

        public SyncItems()
        {
        }

        public string FileName
        {
            get { return Locations.AppDataFolderPath + @"\SyncItems.xml"; }
        }

        /// <summary>
        /// Sets the sync time of the Inbox of the session to the time given, so only mail
        /// received after it is scanned.
        /// </summary>
        public void InitializeInboxSyncTimes(DateTime syncTime, Outlook._Application outlookApp)
        {
            Outlook.MAPIFolder inbox = outlookApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
            try
            {
                SetSyncTime(syncTime, inbox.EntryID);
            }
            finally
            {
                ComObjects.ReleaseComObject(inbox);
            }
        }

        public void AddIfNotAlreadyPresent(SyncItem item)
        {
            if (syncItems.Exists(s => s.EntryID == item.EntryID)) { return; }

            syncItems.Add(item);
            NewMailReceived?.Invoke(this, item);
        }

        /// <summary>
        /// The sync time kept for the folder (account) ID, or null when there is none.
        /// </summary>
        public SyncTime SyncTimeForFolder(string accountID)
        {
            return syncTimes.Find(t => t.AccountID == accountID);
        }

        public void SetSyncTime(DateTime latestTime, string accountID)
        {
            SyncTime syncTime = SyncTimeForFolder(accountID);
            if (syncTime == null)
            {
                syncTime = new SyncTime();
                syncTime.AccountID = accountID;
                syncTimes.Add(syncTime);
            }
            syncTime.LatestTime = latestTime;
        }

        public void Save()
        {
            using (XmlWriter writer = XmlWriter.Create(FileName, new XmlWriterSettings { Indent = true }))
            {
                writer.WriteStartElement("SyncItems");
                new XmlSerializer(typeof(List<SyncTime>)).Serialize(writer, syncTimes);
                new XmlSerializer(typeof(List<SyncItem>)).Serialize(writer, syncItems);
                writer.WriteEndElement();
            }
        }

        public void Load()
        {
            using (XmlReader reader = XmlReader.Create(FileName))
            {
                reader.ReadStartElement("SyncItems");
                reader.MoveToContent();
                syncTimes = (List<SyncTime>)new XmlSerializer(typeof(List<SyncTime>)).Deserialize(reader);
                reader.MoveToContent();
                syncItems = (List<SyncItem>)new XmlSerializer(typeof(List<SyncItem>)).Deserialize(reader);
            }
        }
    }
}
