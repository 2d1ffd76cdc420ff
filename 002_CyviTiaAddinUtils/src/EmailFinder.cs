/*
 * Copies every inbox mail whose sender address equals a given address into an inbox subfolder
 * named by tempFolderName, and creates that subfolder on first use; it can also start an explorer
 * search across all folders. Find gets the inbox and then finds or creates the subfolder, which it
 * keeps in the shared static tempFolder. It can empty that folder first, then walks Items.Find and
 * FindNext and copies each MailItem hit into it. The TempFolder property exposes the same static
 * folder, so after Find it points at the folder that holds the copies.
 */
using Microsoft.Office.Interop.Outlook;
using System;
using System.Windows.Forms;

namespace CyviTia.AddinUtils
{
    public static class EmailFinder
    {
        /// <summary>
        /// Compared by exact, case-sensitive equality with the names of the inbox's direct
        /// subfolders; set once by the static constructor.
        /// </summary>
        private static string tempFolderName;
        /// <summary>
        /// Overwritten by each Find call before the search starts, even when the search then finds
        /// nothing.
        /// </summary>
        private static MAPIFolder tempFolder;

        static EmailFinder()
        {
            tempFolderName = "PfT temp folder";
        }

        public static MAPIFolder TempFolder
        {
            get
            {
                return tempFolder;
            }

            set
            {
                tempFolder = value;
            }
        }

        /// <summary>
        /// Returns false, after showing a message box, when nothing matches, and returns false when
        /// a COM call throws inside the try; copies made before the throw stay in the folder.
        /// Errors while getting the inbox or the subfolder, or while emptying it, occur before the
        /// try and reach the caller.
        /// </summary>
        public static bool Find(string emailAddress, bool clearFolder)
        {
            var rootInbox = (Folder)OLUtils.GetInboxFolder();
            var olItems = (Items)rootInbox.Items;
            tempFolder = PfTTempFolder(rootInbox);
            if (clearFolder)
            {
                OLUtils.DeleteAllItemsInFolder(tempFolder);
            }

            MailItem olMailFound = null;
            try
            {
                string filterAddress = (emailAddress ?? string.Empty).Replace("'", "''");
                // FindNext continues from this call within the same Items object, so olItems must
                // stay the single collection used for both.
                object olItemFound = olItems.Find("[SenderEmailAddress]='" + filterAddress + "'");
                if (olItemFound == null)
                {
                    MessageBox.Show("No matching emails found for " + emailAddress);
                    return false;
                }

                // A meeting request or report from the sender is passed over, like in the loop below.
                olMailFound = olItemFound as MailItem;
                if (olMailFound != null)
                {
                    CopyToTempFolder(olMailFound, tempFolder);
                }
                // Cleared so that the first loop pass releases nothing; each later pass releases
                // the previous match before fetching the next.
                olMailFound = null;
                // The body runs at least once, and the loop ends when FindNext returns null; that
                // null casts to a null MailItem and is skipped.
                do
                {
                    if (olMailFound != null)
                    {
                        CyviTia.AddinUtils.ComObjects.ReleaseComObject(olMailFound);
                    }

                    olItemFound = olItems.FindNext();
                    olMailFound = olItemFound as MailItem;
                    if (olMailFound != null)
                    {
                        CopyToTempFolder(olMailFound, tempFolder);
                    }
                }
                while (olItemFound != null);
                return true;
            }
            catch (System.Exception ex)
            {
                Log.Error(ex, "", "", false);
                return false;
            }
            finally
            {
                // Runs on every exit path, including the early return when nothing matches.
                if (olItems != null)
                {
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(olItems);
                }

                if (rootInbox != null)
                {
                    CyviTia.AddinUtils.ComObjects.ReleaseComObject(rootInbox);
                }
            }
        }

        private static void CopyToTempFolder(MailItem olMail, MAPIFolder destinationFolder)
        {
            // Copy makes a duplicate in the source folder and Move then relocates that duplicate,
            // so the original stays in the inbox.
            MailItem olCopy = (MailItem)olMail.Copy();
            olCopy.Move(destinationFolder);
        }

        public static void ExplorerSearch(string searchCriteria)
        {
            var thisExplorer = Info.OutlookApplication.ActiveExplorer();
            string criteria = searchCriteria;
            // The all-folders scope means results are not limited to the inbox or the temp folder.
            thisExplorer.Search(criteria, OlSearchScope.olSearchScopeAllFolders);
        }

        private static bool PfTTempFolderExists(MAPIFolder olFolder)
        {
            foreach (MAPIFolder subFolder in olFolder.Folders)
            {
                if (subFolder.Name == tempFolderName)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Looks only at direct children of the given folder; when none has the exact name, it adds
        /// one and sets it to show the total item count rather than the unread count.
        /// </summary>
        private static MAPIFolder PfTTempFolder(MAPIFolder folder)
        {
            foreach (MAPIFolder subFolder in folder.Folders)
            {
                if (subFolder.Name == tempFolderName)
                {
                    return subFolder;
                }
            }

            // not found; create it
            MAPIFolder newFolder = folder.Folders.Add(tempFolderName);
            newFolder.ShowItemCount = OlShowItemCount.olShowTotalItemCount;
            return newFolder;
        }
    }
}
