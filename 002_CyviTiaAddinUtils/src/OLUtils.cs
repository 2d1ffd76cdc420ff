/*
 * Provides an Outlook add-in with static helpers over the running Outlook application, reached
 * through Info.OutlookApplication. The helpers find default and current folders, read the item
 * shown or selected in the active window, test what kind of items the current folder holds, and
 * offer small utilities for addresses, attachments and emptying folders. The kind of active window
 * is decided by its COM type name from Information.TypeName. That name chooses between the
 * inspector's current item and the first entry of the explorer's 1-based selection. COM objects a
 * helper only passes through, such as the explorer or the MAPI namespace, are released before it
 * returns, while returned folders, items and selections stay with the caller. Most failures are
 * logged through Log.Error or ErrorHandler.Handle and turned into null, zero, empty text or a
 * fixed boolean.
 */
namespace CyviTia.AddinUtils
{
    using System;
    using Microsoft.Office.Interop.Outlook;
    using Microsoft.VisualBasic;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    using Outlook = Microsoft.Office.Interop.Outlook;
    using Exception = System.Exception;

    public static class OLUtils
	{

		#region Folders

		/// <summary>
		/// Returns the folder shown in the active explorer. The explorer is released in the finally
		/// block after the folder has been read, so only the returned folder remains, and the
		/// caller must release it. There is no catch, so a missing explorer surfaces as an
		/// exception to the caller.
		/// </summary>
		public static MAPIFolder CurrentFolder
		{
			get
			{
				Outlook.Explorer oFolder = null;

				try
				{
					oFolder = Info.OutlookApplication.ActiveExplorer();
					return oFolder.CurrentFolder;
				}
				finally
				{
					if (oFolder != null)
						ComObjects.ReleaseComObject(oFolder);
				}
			}
		}

		/// <summary>
		/// Reads the explorer's current folder name. On any failure the exception is logged and an
		/// empty string is returned. Both COM objects are released on either path, in reverse order
		/// of acquisition.
		/// </summary>
		public static string CurrentFolderName()
		{
            Outlook.Explorer oFolder = null;
            Outlook.MAPIFolder oItems = null;
            string folderName = string.Empty;

			try
			{
				oFolder = Info.OutlookApplication.ActiveExplorer();
				oItems = oFolder.CurrentFolder;
				folderName = oItems.Name;
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "", false);
			}

			if (oItems != null)
				ComObjects.ReleaseComObject(oItems);

			if (oFolder != null)
				ComObjects.ReleaseComObject(oFolder);

			return folderName;
		}

		/// <summary>
		/// Builds two lines of text. For example, a folder named Inbox shown in a view named
		/// Compact gives "Current folder: Inbox", a newline, then "Current view: Compact". If a
		/// step fails, the names read so far are kept and the others stay empty.
		/// </summary>
		public static string CurrentFolderAndViewName()
		{
            Outlook.Explorer oFolder = null;
            Outlook.MAPIFolder oItems = null;
            string folderName = string.Empty;
            string viewName = string.Empty;

			try
			{
				oFolder = Info.OutlookApplication.ActiveExplorer();
				oItems = oFolder.CurrentFolder;
				folderName = oItems.Name;
				viewName = oItems.CurrentView.Name;
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "", false);
			}

			if (oItems != null)
				ComObjects.ReleaseComObject(oItems);

			if (oFolder != null)
				ComObjects.ReleaseComObject(oFolder);

			return "Current folder: " + folderName + Environment.NewLine + "Current view: " + viewName;
		}

		public static void DisplayCalendarFolder()
		{
			GetDefaultCalendarFolder().Display();
        }

        /// <summary>
        /// The MAPI namespace is released in finally only after GetDefaultFolder has produced the
        /// folder. The folder itself is returned unreleased. Any error goes to ErrorHandler and
        /// yields null, so callers must check the result.
        /// </summary>
        public static MAPIFolder GetDefaultContactFolder()
        {
            Microsoft.Office.Interop.Outlook.NameSpace outlookNamespace = null;

            try
            {
                outlookNamespace = Info.OutlookApplication.GetNamespace("MAPI");
                return outlookNamespace.GetDefaultFolder(OlDefaultFolders.olFolderContacts);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return null;
            }
            finally
            {
                if (outlookNamespace != null)
                    ComObjects.ReleaseComObject(outlookNamespace);
            }
        }

        public static MAPIFolder GetInboxFolder()
        {
            Outlook.NameSpace outlookNamespace = null;

            try
            {
                outlookNamespace = Info.OutlookApplication.GetNamespace("MAPI");
                return outlookNamespace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return null;
            }
            finally
            {
                if (outlookNamespace != null)
                    ComObjects.ReleaseComObject(outlookNamespace);
            }
        }

        /// <summary>
        /// Delegates to the general lookup and shares its null-on-error rule.
        /// </summary>
        public static MAPIFolder GetDraftsFolder()
        {
            return GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts);
        }

        /// <summary>
        /// Same namespace-release and null-on-error pattern as the contact, inbox and calendar
        /// lookups, but for any OlDefaultFolders value the caller passes in.
        /// </summary>
        public static MAPIFolder GetDefaultFolder(OlDefaultFolders olDefault)
        {
            Outlook.NameSpace outlookNamespace = null;

            try
            {
                outlookNamespace = Info.OutlookApplication.GetNamespace("MAPI");
                return outlookNamespace.GetDefaultFolder(olDefault);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return null;
            }
            finally
            {
                if (outlookNamespace != null)
                    ComObjects.ReleaseComObject(outlookNamespace);
            }
        }

        public static MAPIFolder GetDefaultCalendarFolder()
        {
            Outlook.NameSpace outlookNamespace = null;

            try
            {
                outlookNamespace = Info.OutlookApplication.GetNamespace("MAPI");
                return outlookNamespace.GetDefaultFolder(OlDefaultFolders.olFolderCalendar);
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return null;
            }
            finally
            {
                if (outlookNamespace != null)
                    ComObjects.ReleaseComObject(outlookNamespace);
            }
        }

		/// <summary>
		/// Takes the current folder through the property, so that folder must be released here. The
		/// item type is read before the release.
		/// </summary>
		public static OlItemType GetCurrentFolderItemType()
		{
            OlItemType? itemType = null;
            Outlook.MAPIFolder oFolder = CurrentFolder;
            itemType = oFolder.DefaultItemType;

			if (oFolder != null)
				ComObjects.ReleaseComObject(oFolder);

			return itemType.Value;
		}
        


		#endregion

		#region Selected Items

		/// <summary>
		/// An open inspector window counts as exactly one email, whatever kind of item it shows.
		/// Otherwise the count comes from the explorer selection in a mail folder.
		/// </summary>
		public static int EmailCount()
		{
			if (IsInspectorActive())
			{
				return 1;
			}
			else
			{
				return SelectedEmailsCount();
			}
		}

		/// <summary>
		/// Accepts both the interface and the Class forms of the type name. Outlook selections are
		/// 1-based, so index 1 is the first selected item. Any other window type, or an empty
		/// explorer selection, leaves the result null.
		/// </summary>
		public static object GetCurrentOutlookItem()
		{
			object oSelectedItem = null;

			String aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());

			switch (aw)
			{
                case "Inspector":
                case "InspectorClass":
					// The inspector and explorer objects fetched inline here are not stored, so
					// they are not released.
					oSelectedItem = Info.OutlookApplication.ActiveInspector().CurrentItem;
					break;
				case "Explorer":
                case "ExplorerClass":
					if (Info.OutlookApplication.ActiveExplorer().Selection.Count > 0)
					{
						oSelectedItem = Info.OutlookApplication.ActiveExplorer().Selection[1];
					}
					break;
			}
			return oSelectedItem;
		}

		/// <summary>
		/// Returns null for a non-appointment selection as well as for no selection at all. The
		/// same holds for the mail and contact variants below.
		/// </summary>
		public static AppointmentItem GetCurrentAppointmentItem()
		{
			object mailItem = GetCurrentOutlookItem();

			if (mailItem is AppointmentItem)
			{
				return mailItem as AppointmentItem;
            }
            else
            {
                return null;
            }
		}

		public static MailItem GetCurrentMailItem()
		{
			object mailItem = GetCurrentOutlookItem();

			if (mailItem is MailItem)
			{
				return mailItem as MailItem;
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// CreateItem creates a new, unsaved mail item; nothing is displayed or sent here.
		/// </summary>
		public static MailItem GetNewMailItem()
		{
			return Info.OutlookApplication.CreateItem(OlItemType.olMailItem);
		}

		/// <summary>
		/// Reads the count from the Items collection returned by GetCurrentFolderItems.
		/// </summary>
		public static int CurrentFolderItemCount()
		{
			return GetCurrentFolderItems().Count;
		}

		public static ContactItem GetCurrentContactItem()
		{
			object oSelectedItem = GetCurrentOutlookItem();

			if (oSelectedItem is Microsoft.Office.Interop.Outlook.ContactItem)
			{
				return oSelectedItem as ContactItem;
			}
			else
			{
				return null;
			}
        }

        /// <summary>
        /// True whenever GetCurrentOutlookItem finds anything, of any item type, in either window
        /// kind.
        /// </summary>
        public static bool ThereIsAnItemSelected()
        {
            if (GetCurrentOutlookItem() == null)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

		/// <summary>
		/// Returns the whole explorer selection only when it has at least one item, so callers get
		/// null instead of an empty collection. Only the exact names "Inspector" and "Explorer" are
		/// matched here; any other name, including a Class form, falls to the default and gives
		/// null.
		/// </summary>
		public static Microsoft.Office.Interop.Outlook.Selection GetSelection()
		{
			Microsoft.Office.Interop.Outlook.Selection selectedItem = null;
			String aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());

			switch (aw)
			{
				case "Inspector":
					selectedItem = null;
					break;
				case "Explorer":
					if (Info.OutlookApplication.ActiveExplorer().Selection.Count > 0)
					{
						selectedItem = Info.OutlookApplication.ActiveExplorer().Selection;
					}
					break;
				default:
					selectedItem = null;
					break;
			}
			return selectedItem;
		}

		/// <summary>
		/// Matches only the exact type name "Inspector", so a window reported under another name
		/// counts as not an inspector.
		/// </summary>
		public static bool IsInspectorActive()
		{
			string aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());
			if (aw == "Inspector")
				return true;
			else
				return false;
        }

        public static Microsoft.Office.Interop.Outlook.Selection SelectedEmails()
		{
			Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = CurrentFolder;

			if (oFolder.DefaultItemType == OlItemType.olMailItem)
			{
				return GetSelection();
            }
            else
            {
                return null;
            }
		}

		/// <summary>
		/// Returns 1 for an open inspector, the selection size in a mail folder, and 0 for a
		/// non-mail folder, an empty selection or any logged error. The folder taken from
		/// CurrentFolder is released in finally on every path, including the early returns inside
		/// try.
		/// </summary>
		public static int SelectedEmailsCount()
		{
			Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = null;

			try
			{
                if (IsInspectorActive()) { return 1; }

                oFolder = CurrentFolder;

				if (oFolder.DefaultItemType == OlItemType.olMailItem)
				{
					Microsoft.Office.Interop.Outlook.Selection selectedItem = GetSelection();

                    if (selectedItem == null)
                    {
                        return 0;
                    }
                    else
                    {
                        return selectedItem.Count;
                    }
				}

				else
				{
					return 0;
				}
			}
			catch (Exception ex)
			{
				Log.Error(ex, "", "", false);
                return 0;
			}
			finally
			{
				if (oFolder != null)
					ComObjects.ReleaseComObject(oFolder);
			}
		}

		/// <summary>
		/// Reads Items from the current folder before releasing that folder. The caller then owns
		/// the returned Items collection.
		/// </summary>
		public static Microsoft.Office.Interop.Outlook.Items GetCurrentFolderItems()
		{
			Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = CurrentFolder;
			Microsoft.Office.Interop.Outlook.Items oItems = oFolder.Items;

			if (oFolder != null)
				ComObjects.ReleaseComObject(oFolder);

			return oItems;
		}

		#endregion

        #region User intereaction

        /// <summary>
        /// Returns true when no Outlook application is available and also when reading the window
        /// fails. Only a successfully read non-Explorer type name gives false.
        /// </summary>
        public static bool CurrentWindowIsExplorer()
        {
            try
            {
                if (Info.OutlookApplication == null)
                {
                    return true;
                }

                string aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());

                if (aw == "Explorer")
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return true;
            }
        }

        /// <summary>
        /// Mirrors CurrentWindowIsExplorer for inspectors: a missing application or an error also
        /// reports true.
        /// </summary>
        public static bool CurrentWindowIsInspector()
        {
            try
            {
                if (Info.OutlookApplication == null)
                {
                    return true;
                }

                string aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());

                if (aw == "Inspector")
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return true;
            }
        }

        /// <summary>
        /// Each kind of failure gives null: no application, an unreadable inspector item, an empty
        /// selection or an unreadable first selected item. The inner catches return null without
        /// logging; only failures outside them reach ErrorHandler. Window types other than the two
        /// names leave the result null.
        /// </summary>
        public static object GetCurrentObjectFromExplorerOrInspector()
        {
            object oSelectedItem = null;

            try
            {
                if (Info.OutlookApplication == null)
                {
                    return null;
                }

                string aw = Information.TypeName(Info.OutlookApplication.ActiveWindow());

                switch (aw)
                {
                    case "Inspector":
                        try
                        {
                            oSelectedItem = Info.OutlookApplication.ActiveInspector().CurrentItem;
                        }
                        catch (Exception)
                        {
                            return null;
                        }
                        break;
                    case "Explorer":
                        if (Info.OutlookApplication.ActiveExplorer().Selection.Count > 0)
                        {
                            try
                            {
                                oSelectedItem = Info.OutlookApplication.ActiveExplorer().Selection[1];
                            }
                            catch (Exception)
                            {
                                return null;
                            }
                        }
                        else
                        {
                            return null;
                        }
                        break;
                }
                return oSelectedItem;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
                return null;
            }

        }

        #endregion

        #region Folder Checks

        /// <summary>
        /// Reads the current folder directly from the active explorer and releases it in finally.
        /// With no active explorer, the call throws to the caller because there is no catch.
        /// </summary>
        public static bool CurrentFolderIsForMail()
		{
			MAPIFolder oFolder = null;

			try
			{
				oFolder = Info.OutlookApplication.ActiveExplorer().CurrentFolder;
				if (oFolder.DefaultItemType == Outlook.OlItemType.olMailItem)
					return true;
				else
					return false;
			}
			finally
			{
				if (oFolder != null)
					ComObjects.ReleaseComObject(oFolder);
			}
		}

		/// <summary>
		/// Gets the folder through CurrentFolder before the try, so a failure to obtain it
		/// propagates before the finally block is entered.
		/// </summary>
		public static bool CurrentFolderIsForCalendar()
		{
            Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = CurrentFolder;

			try
			{
                if (oFolder.DefaultItemType == OlItemType.olAppointmentItem)
                    return true;
                else
                    return false;
			}
			finally
			{
				if (oFolder != null)
					ComObjects.ReleaseComObject(oFolder);
			}
		}

        /// <summary>
        /// Same shape as CurrentFolderIsForMail, testing for contact items.
        /// </summary>
        public static bool CurrentFolderIsForContacts()
        {
            Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = null;

            try
            {
                oFolder = Info.OutlookApplication.ActiveExplorer().CurrentFolder;
                if (oFolder.DefaultItemType == OlItemType.olContactItem)
                    return true;
                else
                    return false;
            }
            finally
            {
                if (oFolder != null)
                    ComObjects.ReleaseComObject(oFolder);
            }
        }

        /// <summary>
        /// Same shape again, testing for task items.
        /// </summary>
        public static bool CurrentFolderIsForTasks()
        {
            Microsoft.Office.Interop.Outlook.MAPIFolder oFolder = null;

            try
            {
                oFolder = Info.OutlookApplication.ActiveExplorer().CurrentFolder;
                if (oFolder.DefaultItemType == OlItemType.olTaskItem)
                    return true;
                else
                    return false;
            }
            finally
            {
                if (oFolder != null)
                    ComObjects.ReleaseComObject(oFolder);
            }
        }

        /// <summary>
        /// Gives false whenever the explorer and its view can be read. When reading them throws,
        /// the error is logged and the result is true. The view and the explorer are released in
        /// finally on every path.
        /// </summary>
        public static bool CurrentViewIsOutlookToday()
		{
			Outlook.Explorer oExplorer = null;
			Outlook.View currentView = null;

			try
			{
				oExplorer = Info.OutlookApplication.ActiveExplorer();

				if (oExplorer != null)
				{
					currentView = oExplorer.CurrentView;

                    if (!string.IsNullOrEmpty(currentView.ToString()))
                    {
                        return false;
                    }

                    return false;
                }
				else
				{
					return false;
				}
			}
			catch (Exception ex)
			{
				//default error - just ignore, since currentview might not be Outlook Today
				Log.Error(ex, "", "", false);
				return true;
			}
			finally
			{
				if (currentView != null)
					ComObjects.ReleaseComObject(currentView);

				if (oExplorer != null)
					ComObjects.ReleaseComObject(oExplorer);
			}
		}

		#endregion
		#region Utilities

		/// <summary>
		/// The pattern needs the whole string to match. Before the @ it allows word characters,
		/// dots, = and - and may be empty. After the @, a label of at least two characters must
		/// start and end with a letter or digit, then come a dot and an ending of at least two
		/// characters that begins and ends with a letter. A one-letter label before that dot, or a
		/// one-letter ending, fails. A null argument is passed straight to Regex.Match.
		/// </summary>
		public static bool IsValidEmailAddress(string emailAddress)
		{
			string sFilter = @"^[\w\.=-]*@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$";

			if (Regex.Match(emailAddress, sFilter).Success)
				return true;
			else
				return false;
		}

		/// <summary>
		/// Returns true only for a MailItem. Every other value, null included, returns false. The
		/// first matching type in the chain below supplies the description line, so a null or
		/// unknown object gets the not-recognised text.
		/// </summary>
		public static bool IsItemMailItem(object item, bool showWarning)
		{
			if (item is Microsoft.Office.Interop.Outlook.MailItem)
			{
				return true;
			}

            string sTypeName = string.Empty;

			if (item is Microsoft.Office.Interop.Outlook.ContactItem)
			{
				sTypeName = "The item is a Contact item.";
            }
            else if (item is Microsoft.Office.Interop.Outlook.JournalItem)
            {
                sTypeName = "The item is a Journal item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.MeetingItem)
            {
                sTypeName = "The item is a Meeting item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.NoteItem)
            {
                sTypeName = "The item is a Note item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.PostItem)
            {
                sTypeName = "The item is a Post item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.RemoteItem)
            {
                sTypeName = "The item is a Remote item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.ReportItem)
            {
                sTypeName = "The item is a Report item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.SharingItem)
            {
                sTypeName = "The item is a Sharing item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.StorageItem)
            {
                sTypeName = "The item is a Storage item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.TaskItem)
            {
                sTypeName = "The item is a Task item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.TaskRequestAcceptItem)
            {
                sTypeName = "The item is a TaskRequestAccept item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.TaskRequestDeclineItem)
            {
                sTypeName = "The item is a TaskRequestDecline item";
            }
            else if (item is Microsoft.Office.Interop.Outlook.TaskRequestItem)
            {
                sTypeName = "The item is a TaskRequest item";
            }
            else
            {
                sTypeName = "The item is not a recognised Outlook Item type";
            }

            // With showWarning set, a message box titled with Info.ProductName shows the fixed
            // heading, a blank line and the type description. For example, a TaskItem shows the
            // heading followed by "The item is a Task item".
            if (showWarning)
            {
                System.Text.StringBuilder sb = new StringBuilder();
                sb.AppendLine("The selected item was not recognised as an Outlook Mail item");
                sb.AppendLine();
                sb.AppendLine(sTypeName);
                MessageBox.Show(sb.ToString(), Info.ProductName);
            }

			return false;
		}

		/// <summary>
		/// Joins the attachment file names with ", " and no trailing separator. With three
		/// attachments the separator follows indexes 0 and 1 only, because the check is index &lt;
		/// 2. With no attachments the result is an empty string.
		/// </summary>
		public static string ListOfAttachments(MailItem oMail)
		{
			int index = 0;
			int size = oMail.Attachments.Count;
			StringBuilder sb = new StringBuilder();

			foreach (Outlook.Attachment a in oMail.Attachments)
			{
				sb.Append(a.FileName);
				if (index < size - 1)
				{
					sb.Append(", ");
				}
				index++;
			}
			return sb.ToString();
		}

		/// <summary>
		/// Works on the folder passed in, which must not be null. The folder's Items collection is
		/// read again on each pass of the loop below.
		/// </summary>
		public static void DeleteAllItemsInFolder(MAPIFolder olFolder)
		{
			Items itms = olFolder.Items;

			// Loops until the folder is empty and always takes the first item, so deleting never
			// shifts a loop index. A folder whose items cannot be deleted keeps this loop going
			// forever. Each pass calls Delete late-bound, so items of any type in the folder are
			// deleted.
			while (olFolder.Items.Count > 0)
			{
				dynamic itm = olFolder.Items.GetFirst();
				itm.Delete();
			}
		}

		#endregion

	}
}
