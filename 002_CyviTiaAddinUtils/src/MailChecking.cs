/*
 * Watches Outlook for incoming mail, records each message as a sync item in a shared list, and
 * saves licence files that arrive as attachments. StartMailChecking first checks a registry flag
 * that can turn monitoring off. If monitoring is allowed, it creates the shared oSyncItems list,
 * hooks its NewMailReceived event to NewMailAddedToSyncedList, loads or seeds the list, and then
 * starts the caller's timer. Mail enters the list through SaveNewMailAsSyncItem, which takes a
 * comma-separated set of entry IDs, or through ScanInbox, which walks the inbox and its subfolders
 * for mail received since the stored sync time. NewMailAddedToSyncedList reopens a listed mail by
 * its entry ID and passes it to ProcessIncomingEmail, which extracts licence attachments when the
 * subject matches. Both entry points dereference oSyncItems, so StartMailChecking must have run
 * before either is called.
 */
using System;

using Outlook = Microsoft.Office.Interop.Outlook;
using System.Windows.Forms;
using System.IO;
using Microsoft.Win32;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;


namespace CyviTia.AddinUtils
{
    public static class MailChecking
    {
        /// <summary>
        /// Shared list created by StartMailChecking and used by every scan and save path; it stays
        /// null until that method gets past the registry check.
        /// </summary>
        public static CyviTia.AddinUtils.SyncItems oSyncItems;

        /// <summary>
        /// Newest ReceivedTime seen during the current ScanInbox pass, raised by ScanFolder;
        /// DateTime.MinValue means no matching mail was found.
        /// </summary>
        static DateTime LastReceivedDate;

        public static void StartMailChecking(System.Windows.Forms.Timer mailCheckTimer)
        {
            // If the registry flag says monitoring is prohibited, nothing is created and the timer
            // is never started.
            if (ProhibitEmailMonitoringIfRegistryKeySet()) return;

            try
            {
                // Set up a list of all emails that require a task processing


                oSyncItems = new CyviTia.AddinUtils.SyncItems();

                // The handler is attached before the list is loaded or seeded, so it is already in
                // place when those calls run.
                oSyncItems.NewMailReceived += new CyviTia.AddinUtils.SyncItems.NewMailReceivedHandler(NewMailAddedToSyncedList);

                // With no saved file, sync times are seeded from DateTime.Now for the accounts of
                // the Outlook application and written out at once. Later starts load that file
                // instead of seeding again.
                if (!File.Exists(oSyncItems.FileName))
                {
                    //Reset the sync times using items from all accounts
                    oSyncItems.InitializeInboxSyncTimes(DateTime.Now, Info.OutlookApplication);
                    oSyncItems.Save();
                }
                else
                {
                    oSyncItems.Load();
                }

                // The timer starts only after the list is ready; any exception above is logged and
                // leaves the timer stopped.
                mailCheckTimer.Start();

            }
            catch (Exception ex)
            {

                Log.Error(ex);
            }

        }
        /// <summary>
        /// Returns true only when the registry value equals "true", compared case-insensitively.
        /// Any other value, or any failure while reading (including a null value reaching ToLower),
        /// ends in false, so monitoring goes ahead.
        /// </summary>
        private static bool ProhibitEmailMonitoringIfRegistryKeySet()
        {
            string val = string.Empty;

            try
            {
                val = RegManager.Read(RegManager.RegKeyProhibitEmailMonitoring);

                if (val.ToLower() == "true")
                {
                    Log.Record("Prohibit email Monitoring is true");
                    return true;
                }
                else
                {
                    Log.Record("Prohibit email Monitoring is false");
                }

            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "Registry value: " + val);
            }
            return false;
        }

        /// <summary>
        /// Splits the comma-separated entry IDs, opens each mail item, adds it to oSyncItems and
        /// saves the list after each mail. Items that are not MailItem objects are skipped.
        /// </summary>
        public static void SaveNewMailAsSyncItem(string entryIDCollection)
        {
            Outlook.NameSpace NS = null;
            object targetItem = null;

            try
            {
                NS = Info.OutlookApplication.GetNamespace("MAPI");

                var EntryIDList = entryIDCollection.Split(',');

                for (
                int i = 0, loopTo = EntryIDList.Length - 1;
                i <= loopTo;
                i++)
                {
                    // Stops at the first empty entry, so anything after it is ignored; for example
                    // "A,,B" processes only A, and a trailing comma simply ends the loop.
                    if (string.IsNullOrEmpty(EntryIDList[i]))
                        break;
                    targetItem = NS.GetItemFromID(EntryIDList[i]);
                    if (targetItem is object)
                    {
                        Outlook.MailItem mail = targetItem as Outlook.MailItem;
                        if (mail is object)
                        {
                            SyncItem newItem = new SyncItem();
                            try
                            {
                                try
                                {
                                    newItem.EntryID = mail.EntryID;
                                    newItem.SenderSubject = mail.Subject;
                                    newItem.ReceivedTime = mail.ReceivedTime;
                                    // The account is found by walking the item's Parent chain up
                                    // to the NameSpace (see GetItemAccount).
                                    newItem.AccountID = GetItemAccount(targetItem);
                                    oSyncItems.AddIfNotAlreadyPresent(newItem);
                                    oSyncItems.Save();
                                }
                                catch (Exception ex)
                                {
                                    // These messages are treated as expected Outlook or
                                    // file-system conditions and are only logged; any other
                                    // exception goes to ErrorHandler.Handle. The non-short-circuit
                                    // | evaluates every test.
                                    if (ex.Message == "The message you specified cannot be found." | ex.Message == "The operation failed." | ex.Message.StartsWith("Exception from HRESULT") | ex.Message.StartsWith("Operation aborted ") | ex.Message.Contains("Object reference not set to an instance of an object.") | ex.Message.Contains("No such interface supported") | ex.Message.Contains("There is not enough space") | ex.Message.Contains("Not enough quota is available to process this command.") | ex.Message.Contains("Access to the path") | ex.Message.Contains("Array index out of bounds.") | ex.Message.StartsWith("The process cannot access the file"))
                                    {
                                        Log.Error(ex);
                                    }
                                    else
                                    {
                                        ErrorHandler.Handle(ex);
                                    }
                                }
                            }
                            finally
                            {
                                CyviTia.AddinUtils.ComObjects.ReleaseComObject(mail);

                            }
                        }
                    }

                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(targetItem);


                }


            }
            catch (Exception ex)
            {
                Log.Error(ex);
            }
            finally
            {
                if (NS is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(NS);
            }


        }

        /// <summary>
        /// Handler for NewMailReceived: reopens the mail from the sync item's EntryID through the
        /// MAPI namespace and hands it to ProcessIncomingEmail. Failures are logged and are not
        /// passed back to the raiser.
        /// </summary>
        internal static void NewMailAddedToSyncedList(object sender, SyncItem e)
        {
            Outlook.NameSpace NS = null;
            object targetItem = null;
            Outlook.MailItem mail = null;

            try
            {
                NS = Info.OutlookApplication.GetNamespace("MAPI");
                // Type.Missing leaves the store ID out, so Outlook resolves the entry ID by
                // itself.
                targetItem = NS.GetItemFromID(e.EntryID, Type.Missing);

                if (targetItem is object)
                {
                    mail = targetItem as Outlook.MailItem;
                    if (mail is object)
                    {
                        ProcessIncomingEmail(mail);
                    }
                }
            }
            catch (Exception ex)
            {
                Log.Error(ex);
            }
            finally
            {
                if (mail is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(mail);

                if (NS is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(NS);

            }
        }

        /// <summary>
        /// Returns early, before anything is logged, when the mail, its subject or its sender
        /// address is null.
        /// </summary>
        internal static void ProcessIncomingEmail(Outlook.MailItem oMail)
        {
            if (oMail == null)
                return;
            if (oMail.Subject == null)
                return;
            if (oMail.SenderEmailAddress == null)
                return;

            Log.NewMethod("ProcessIncomingEmail");

            Log.Record("From " + Info.UsersSMTPAddress + " to " + oMail.SenderEmailAddress);

            // Mail whose sender address equals the user's own SMTP address is ignored. The ?? ""
            // turns a null user address into an empty string for the comparison.
            if ((oMail.SenderEmailAddress ?? "") == (Info.UsersSMTPAddress ?? ""))
            {
                return;
            }


            // The subject is trimmed and compared exactly, case-sensitively, with the three
            // licence subjects; only a match leads to attachment extraction.
            if (oMail.Subject.Trim() == EmailSender.EmailSubjectForLicenceForACal | oMail.Subject.Trim() == EmailSender.EmailSubjectForLicenceForPJ1 | oMail.Subject.Trim() == EmailSender.EmailSubjectForLicenceForPfT)
            {
                GetLicenceFromEmail(oMail);

            }


            Log.EndMethod();

        }

        /// <summary>
        /// Saves each attachment with a recognised licence file name into the AppData folder, tells
        /// the user where it was saved, deletes the mail and reloads the licence details. If the
        /// mail has no attachments, a warning is shown instead.
        /// </summary>
        private static void GetLicenceFromEmail(Outlook.MailItem oMail)
        {
            Outlook.Attachment attach = null;
            string attachPath = string.Empty;
            // Text describing the current step; it goes to the error handler so that a failure can
            // be tied to the step that was running.
            string thingerDoebber = string.Empty;

            try
            {
                // first, get the licence from the email and save it as the 
                // appropriate licence file
                if (oMail.Attachments is object)
                {
                    if (oMail.Attachments.Count > 0)
                    {
                        for (int i = 0, loopTo = oMail.Attachments.Count - 1; i <= loopTo; i++)
                        {
                            thingerDoebber = "About to create attachment object " + (i + 1);
                            // Outlook attachment collections are 1-based, hence i + 1; with Count
                            // 3 the loop reads items 1, 2 and 3.
                            attach = oMail.Attachments[i + 1];
                            // The file name is upper-cased before it is compared, so "oac.lic" and
                            // "OAC.LIC" both match one of the four accepted names.
                            if (attach.FileName.ToUpper() == "OAC.LIC" | attach.FileName.ToUpper() == "P4T.LIC" | attach.FileName.ToUpper() == "PFT.LIC" | attach.FileName.ToUpper() == "PJ1.LIC")
                            {
                                // The attachment keeps its own file name inside the AppData
                                // folder.
                                attachPath = Locations.AppDataFolderPath + @"\" + attach.FileName;
                                thingerDoebber = "About to save licence file to AppData";
                                attach.SaveAsFile(attachPath);

                                System.Windows.Forms.MessageBox.Show($"Your licence for {Info.ProductName} has been received and saved as {"\r"}{"\r"}{attachPath}", "Licence received", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);

                                thingerDoebber = "About to delete email";
                                // A failed delete is only logged, so licence details are still
                                // read from the file that was already saved.
                                try
                                {
                                    oMail.Delete();
                                }
                                catch (Exception ex)
                                {
                                    Log.Error(ex, thingerDoebber);

                                }

                                thingerDoebber = "About to get licence details from file";
                                Licence.GetLicenceDetailsFromFile();

                            }
                        }
                    }
                    else
                    {
                        System.Windows.Forms.MessageBox.Show("The email which should have your " + Info.ProductName + " licence does not appear to have any attachments", "No attachments", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }

                }
                else
                {
                    System.Windows.Forms.MessageBox.Show("The email which should have your " + Info.ProductName + " licence does not appear to have any attachments", "No attachments", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, thingerDoebber);

            }
            finally
            {
                if (attach is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(attach);

                // This method releases the mail it was given as well as the attachment.
                if (oMail is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(oMail);

            }
        }

        private static void SaveACalUsers(Outlook.MailItem oMail)

        {
            Outlook.Attachment attach = null;
            try
            {
                if (oMail.Attachments.Count > 0)
                {
                    for (int i = 0, loopTo = oMail.Attachments.Count - 1; i <= loopTo; i++)
                    {
                        attach = oMail.Attachments[i + 1];
                        attach.SaveAsFile($"{Locations.AppDataFolderPath}\\ACalUsers.xml");
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);

            }
            finally
            {
                if (attach is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(attach);

                oMail.Delete();
            }
        }

        private static void ProcessTestEmail(Outlook.MailItem oMail)
        {
            System.Windows.Forms.MessageBox.Show("ACal received Test email");
            oMail.Delete();
        }
        private static void ProcessGSMessage(Outlook.MailItem oMail)
        {
            System.Windows.Forms.MessageBox.Show(oMail.Body, "A message from CyviTia", MessageBoxButtons.OK);
        }



        /// <summary>
        /// Scans the default inbox for mail received since that folder's stored sync time. The
        /// newest ReceivedTime found then becomes the folder's new sync time and is saved.
        /// </summary>
        internal static void ScanInbox()
        {
            Outlook.MAPIFolder inBoxFolder = Info.OutlookApplication.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox);


            try
            {
                // Without a stored sync time for the inbox, no scan is done.
                SyncTime inboxTime = oSyncItems.SyncTimeForFolder(inBoxFolder.EntryID);
                if (inboxTime is object)
                {
                    LastReceivedDate = DateTime.MinValue;

                    // The inbox's EntryID is passed as the accountID, so every item found in this
                    // scan, subfolders included, is tagged with it.
                    ScanFolder(inBoxFolder, inboxTime.LatestTime, inBoxFolder.EntryID);

                }

                // The sync time is moved and saved only when the scan found at least one item, so
                // a scan with no results keeps the old time.
                if (LastReceivedDate > DateTime.MinValue)
                {
                    oSyncItems.SetSyncTime(LastReceivedDate, inBoxFolder.EntryID);
                    oSyncItems.Save();
                }
                
            }
            catch (System.Exception ex)
            {
                CyviTia.AddinUtils.Log.Error(ex);
            }
            finally
            {
                if (inBoxFolder is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(inBoxFolder);
            }
        }

        /// <summary>
        /// Adds matching mail in this folder to oSyncItems, then recurses into each subfolder with
        /// the same cutoff time and accountID.
        /// </summary>
        private static void ScanFolder(Outlook.MAPIFolder folder, DateTime receivedTime, string accountID)
        {
            Outlook.Folders SubFolders = null;

            try
            {
                // A folder whose default item type is not mail is skipped together with all of its
                // subfolders.
                if (folder.DefaultItemType != Outlook.OlItemType.olMailItem)
                    return;

                // The checks are case-sensitive substring tests on the folder path, plus an exact
                // name test for Outbox. A match skips the whole subtree.
                if (folder.Name == "Outbox" | folder.FolderPath.Contains("SentItems") | folder.FolderPath.Contains("Public Folders") | folder.FolderPath.Contains("Deleted Items") | folder.FolderPath.Contains("Junk E-mail") | folder.FolderPath.Contains("News Feed") | folder.FolderPath.Contains("Local Failures") | folder.FolderPath.Contains("Conflicts") | folder.FolderPath.Contains("Sync Issues"))
                    return;

                if (folder.DefaultItemType == Outlook.OlItemType.olMailItem)
                {

                    Outlook.Items folderItems = folder.Items;

                    // The cutoff is moved back one minute and formatted with "g" (short date and
                    // time, no seconds, current culture). For example, a stored 10:15:40 becomes a
                    // filter of >= 10:14, so mail from the stored minute is read again; re-added
                    // items are left to AddIfNotAlreadyPresent.
                    string filter = $"[ReceivedTime] >= '{ receivedTime.AddMinutes(-1).ToString("g")}'";
                    Outlook.Items items = folderItems.Restrict(filter);
                    // Only the restricted collection is needed after this point, so the unfiltered
                    // Items object is released straight away.
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(folderItems);

                    for (int i = 1, loopTo = items.Count; i <= loopTo; i++)
                    {
                        object item = items[i];
                        // IsSentItem returns false only for items whose Sent is true and whose
                        // ReceivedByName is non-empty, so those are the only items added here.
                        if (!IsSentItem(item) && item is Outlook.MailItem)
                        {
                            Outlook.MailItem mail = (Outlook.MailItem)item;
                            SyncItem si = new SyncItem();
                            si.EntryID = mail.EntryID;
                            si.SenderSubject = mail.Subject;
                            si.ReceivedTime = mail.ReceivedTime;
                            si.AccountID = accountID;
                            oSyncItems.AddIfNotAlreadyPresent(si);

                            // Tracks the newest ReceivedTime across this folder and every folder
                            // reached by recursion, for ScanInbox to save.
                            if(si.ReceivedTime > LastReceivedDate)
                            {
                                LastReceivedDate = si.ReceivedTime;
                            }
                        }

                        // Each item is released inside the loop, which keeps the number of open
                        // items down; the server's limit on items open at once is one of the
                        // errors logged below.
                        CyviTia.AddinUtils.ComObjects.ReleaseComObject(item);

                    }
                }

                SubFolders = folder.Folders;
                if (SubFolders is object)
                {
                    for (int i = 1, loopTo1 = folder.Folders.Count; i <= loopTo1; i++)
                    {
                        var thingoo = default(object);
                        // Each subfolder has its own try block, so a failure in one subfolder is
                        // logged and the loop moves on to the next.
                        try
                        {
                            thingoo = SubFolders[i];
                            if (thingoo is object)
                            {
                                ScanFolder((Outlook.MAPIFolder)thingoo, receivedTime, accountID);

                            }
                        }
                        catch (Exception ex)
                        {
                            Log.Error(ex, "Getting sub-folder");


                        }
                        finally
                        {
                            if (thingoo is object)

                                CyviTia.AddinUtils.ComObjects.ReleaseComObject(thingoo);
                        }
                    }
                }


            }

            catch (Exception ex) when (ex.Message.StartsWith("Could not open item") | ex.Message.StartsWith("The operation failed") | ex.Message.StartsWith("The attempted operation failed") | ex.Message.StartsWith("Your server administrator has limited the number of items you can open simultaneously.") | ex.Message.Contains("The attempt to log on to Microsoft Exchange has failed.") | ex.Message.StartsWith("Outlook is using an old copy of your Outlook data file") | ex.Message.StartsWith("External component has thrown an exception.") | ex.StackTrace.Contains("ScanFolder") | ex.Message.StartsWith("Network problems are preventing connection to Microsoft Exchange.") | ex.Message.StartsWith("Out of memory or system resources."))
            {
                // Errors matching the filter above are only logged and do not go to the error
                // handler.
                Log.Error(ex);
            }
            catch (Exception ex)
            {
                // This one message is dropped silently; every other unmatched exception goes to
                // ErrorHandler.Handle.
                if (ex.Message != "Public member 'Path' on type 'MAPIFolder' not found.")
                {
                    ErrorHandler.Handle(ex);
                }

            }
            finally
            {
                if (SubFolders is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(SubFolders);
            }




        }

        /// <summary>
        /// Reads Sent and ReceivedByName from a MailItem. It returns true when Sent is false, or
        /// when Sent is true and the receiver is null or empty. A non-mail item, or a failure while
        /// reading the properties, leaves isSent false, so the result is true.
        /// </summary>
        private static bool IsSentItem(object item)
        {
            bool isSent = false;
            string receiver = string.Empty;

            try
            {
                if (item is Outlook.MailItem)
                {
                    Outlook.MailItem mail = (Outlook.MailItem)item;
                    isSent = mail.Sent;
                    receiver = mail.ReceivedByName;
                }
            }
            catch (Exception ex)
            {
                CyviTia.AddinUtils.Log.Error(ex, "", "item type:" + item.GetType().ToString());
            }

            //if isSent is true - It's a sent item = doesn't need processing by Mailchecker
            //if isSent is false - It's possibly a recd item = needs processing by Mailchecker

            //if it's possibly recd then it needs to be checked to see whether or not it's sent
            //if it has no receiver
            if (!isSent | (isSent & (((receiver is object) & string.IsNullOrEmpty(receiver)) | receiver == null)))
                return true;
            else
                return false;
        }

        /// <summary>
        /// Reads Parent through late-bound reflection and recurses upward until the parent is a
        /// NameSpace. It then returns the EntryID of the object directly below it; for example,
        /// mail → Inbox → store root → NameSpace gives the root's EntryID. Each parent is released
        /// on the way back, and a failure returns an empty string.
        /// </summary>
        private static string GetItemAccount(object item)
        {
            string itemAccount = string.Empty;

            object thisFolder = null;

            try
            {
                thisFolder = item.GetType().InvokeMember("Parent", System.Reflection.BindingFlags.GetProperty, null, item, new object[] { });
                if (IsNamesSpace(thisFolder))
                {
                    object ent = item.GetType().InvokeMember("EntryID", System.Reflection.BindingFlags.GetProperty, null, item, new object[] { });

                    // The EntryID is used only when it is not null; otherwise the result stays the
                    // empty string.
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(ent, null, false)))
                        itemAccount = ent.ToString();



                }
                else
                {
                    itemAccount = GetItemAccount(thisFolder);
                }
            }

            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
            finally
            {
                if (thisFolder is object)
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(thisFolder);
            }

            return itemAccount;
        }

        /// <summary>
        /// A plain type test: true only when the object implements the Outlook NameSpace interface,
        /// which ends the upward walk in GetItemAccount.
        /// </summary>
        private static bool IsNamesSpace(object Folder)
        {
            if (Folder is Outlook.NameSpace)
            {
                return true;
            }
            else
            {
                return false;
            }
        }
    }
}
