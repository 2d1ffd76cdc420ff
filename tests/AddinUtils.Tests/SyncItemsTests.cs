/*
 * Checks that SyncItems raises NewMailReceived once per entry ID, even across a Save and Load, and
 * keeps per-folder sync times in its file. It also checks that MailChecking.StartMailChecking
 * seeds the inbox time only when no sync file exists.
 */
using System;
using System.Collections.Generic;
using System.IO;
using CyviTia.AddinUtils;
using Xunit;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace AddinUtils.Tests
{
    public class SyncItemsTests
    {
        public SyncItemsTests()
        {
            TestEnvironment.Ensure();
            // Deleting the file a new SyncItems would use means each test starts with no saved
            // entries or times.
            File.Delete(new SyncItems().FileName);
        }

        private static SyncItem Mail(string entryID)
        {
            return new SyncItem { EntryID = entryID, SenderSubject = "Subject " + entryID, ReceivedTime = DateTime.Now, AccountID = "inbox" };
        }

        [Fact]
        public void NewMailIsRaisedOncePerEntryAndSyncTimesSurviveSaveAndLoad()
        {
            var raised = new List<string>();
            var items = new SyncItems();
            items.NewMailReceived += (sender, e) => raised.Add(e.EntryID);
            DateTime synced = new DateTime(2026, 9, 1, 8, 30, 0);

            items.AddIfNotAlreadyPresent(Mail("A"));
            items.AddIfNotAlreadyPresent(Mail("B"));
            // Adding A again raises nothing, so the first instance reports A and B once each.
            items.AddIfNotAlreadyPresent(Mail("A"));
            items.SetSyncTime(synced, "inbox");
            items.Save();

            var loaded = new SyncItems();
            loaded.NewMailReceived += (sender, e) => raised.Add(e.EntryID);
            loaded.Load();
            // B came back with Load, so only C is new, and raised therefore ends A, B, C.
            loaded.AddIfNotAlreadyPresent(Mail("B"));
            loaded.AddIfNotAlreadyPresent(Mail("C"));

            Assert.Equal(new[] { "A", "B", "C" }, raised);
            Assert.Equal(synced, loaded.SyncTimeForFolder("inbox").LatestTime);
            // A folder with no recorded time gives null.
            Assert.Null(loaded.SyncTimeForFolder("other"));
        }

        [Fact]
        public void MailCheckingStartsTheInboxAtNowWithoutASyncFileAndKeepsTheSavedTimeWithOne()
        {
            Info.OutlookApplication = new Outlook.Application();
            string inboxID = Info.OutlookApplication.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).EntryID;
            using (var timer = new System.Windows.Forms.Timer())
            {
                DateTime before = DateTime.Now;
                // Without a sync file, the start must create one and stamp the inbox with the
                // current time, hence the range check against the clock.
                MailChecking.StartMailChecking(timer);
                timer.Stop();
                Assert.True(File.Exists(MailChecking.oSyncItems.FileName));
                Assert.InRange(MailChecking.oSyncItems.SyncTimeForFolder(inboxID).LatestTime, before, DateTime.Now);

                DateTime saved = new DateTime(2026, 9, 1, 8, 30, 0);
                MailChecking.oSyncItems.SetSyncTime(saved, inboxID);
                MailChecking.oSyncItems.Save();
                // With a saved time present, a second start keeps that time.
                MailChecking.StartMailChecking(timer);
                timer.Stop();
                Assert.Equal(saved, MailChecking.oSyncItems.SyncTimeForFolder(inboxID).LatestTime);
            }
        }
    }
}
