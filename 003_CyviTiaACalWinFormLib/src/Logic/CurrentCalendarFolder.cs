/*
 * Tracks the Outlook folder that the add-in treats as its current calendar, holding the folder and
 * its identity values (name, entry and store IDs, path, views) in static fields that every caller
 * shares. Callers select a folder through CalendarChangedTo, SetToDefaultCalendar,
 * SetCalendarFromIDs or SetToSharedCalendar, and each of these passes through
 * CheckAndRememberFolderProperties to refresh the cached values. CalendarChangedTo also reconciles
 * with the saved folder list, marking the matching record selected and copying its stored names,
 * IDs and shared-owner address over the values just read from Outlook. Display helpers then push
 * oFolder into the active Explorer and apply calendar or table views using the cached Views
 * collection, so a folder must be selected before they run. Outlook COM objects are released
 * through ComObjects.ReleaseComObject, usually in finally blocks.
 */
using System;
using Microsoft.Office.Interop.Outlook;
using

CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Forms;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using CyviTia.ACalWinFormLib.Data;
using System.Text;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.ACalWinFormLib.Logic
{
	/// <summary>
	/// The CurrentCalendarFolder controls all aspects of showing and interacting with the current Outlook folder.
	/// </summary>
	public static class CurrentCalendarFolder
	{
		/// <summary>
		/// Set only through the OutlookApplication property and read only by
		/// ApplyDefaultViewToCurrentCalendarFolder, so it must be assigned before that method runs
		/// on the version branch above 12; other methods use Info.OutlookApplication.
		/// </summary>
		private static Microsoft.Office.Interop.Outlook.Application oApp;
		/// <summary>
		/// The selected folder, replaced by every selection path; TrapFolderErrorIfNecessary probes
		/// it before IsSharedCalendar reads folderPath.
		/// </summary>
		private static MAPIFolder oFolder;
		/// <summary>
		/// Views of the selected folder, captured by CheckAndRememberFolderProperties and read by
		/// the default, category and list view helpers.
		/// </summary>
		private static Views oViews;
		private static string folderName = string.Empty;
		/// <summary>
		/// Written by CheckAndRememberFolderProperties from the Outlook folder and never
		/// overwritten from the dataset record, unlike the name and ID fields.
		/// </summary>
		public static string folderPath = string.Empty;
		private static string displayName = string.Empty;
		private static string entryID;
		private static string storeID;
		/// <summary>
		/// Cached item type of the selected folder; SetCalendarViewModeIfRelevant reads it instead
		/// of asking the folder again.
		/// </summary>
		private static OlItemType defaultItemType;
		private static string storeName = string.Empty;
		/// <summary>
		/// Filled from the dataset record's SharedOwnerEmail in CalendarChangedTo and cleared when
		/// SetCalendarFromIDs succeeds.
		/// </summary>
		private static string sharedCalendarEmailAddress = string.Empty;
		/// <summary>
		/// Stored licence state, set true for folders opened by IDs and recomputed for shared
		/// calendars from the licensed-users data.
		/// </summary>
		private static bool isLicenced = false;
		private static bool folderSelectedCancelled;

		/// <summary>
		/// Write-only, supplying oApp.
		/// </summary>
		public static Microsoft.Office.Interop.Outlook.Application OutlookApplication
		{
			set { oApp = value; }
		}

		public static MAPIFolder OutlookFolder
		{
			get { return oFolder; }
			set { oFolder = value; }
		}

		public static Views Views
		{
			get { return oViews; }
			set { oViews = value; }
		}

		/// <summary>
		/// Starts as folder.Name, like displayName, and both may then be replaced by different
		/// values from the dataset record.
		/// </summary>
		private static string name;

		public static string Name
		{
			get { return name; }
		}

		public static string EntryID
		{
			get { return entryID; }
		}

		public static string StoreID
		{
			get { return storeID; }
		}


		public static string DisplayName
		{
			get { return displayName; }
		}

		public static string StoreName
		{
			get { return storeName; }
		}



		public static string SharedCalendarEmailAddress
		{
			get { return sharedCalendarEmailAddress; }
		}


		/// <summary>
		/// Before startup completes this is always false. Afterwards the folder is probed first, so
		/// a dead reference gets resynced from the explorer, then a path starting with two
		/// backslashes, such as "\\Mailbox\Calendar", counts as not shared, and any other path
		/// counts as shared.
		/// </summary>
		public static bool IsSharedCalendar
		{
			get
			{
				if (Info.StartupComplete)
				{
					TrapFolderErrorIfNecessary();
					// The C# literal holds two backslash characters.
					string exchangePrefix = "\\\\";
					if (folderPath.StartsWith(exchangePrefix))
					{
						return false;
					}
					return true;
				}
				return false;
			}
		}

		/// <summary>
		/// A site licence makes this true regardless of the stored flag; the setter writes only the
		/// stored flag.
		/// </summary>
		public static bool IsLicenced
		{
			get
			{
				if (Licence.IsSiteLicenced)
				{
					return true;
				}
				return isLicenced;
			}
			set { isLicenced = value; }
		}

		/// <summary>
		/// Only stored here for callers to set and read.
		/// </summary>
		public static bool FolderSelectionCancelled
		{
			get
			{
				return folderSelectedCancelled;
			}
			set
			{
				folderSelectedCancelled = value;
			}
		}



		#region public methods


		/// <summary>
		/// Makes ofld the current folder and returns true when its properties could be read,
		/// whether or not the folder appears in the saved folder list. A null folder returns false
		/// and leaves all state unchanged.
		/// </summary>
		public static bool CalendarChangedTo(MAPIFolder ofld)
		{
			Log.NewMethod("CurrentCalendarFolder.CalendarChangedTo");
			if (ofld == null)
			{
				Log.Record("Folder was null");
				Log.EndMethod();
				return false;
			}

			// Assigned before validation, so oFolder holds the new folder even when the property
			// read below fails and false is returned.
			oFolder = ofld;

			if (!CheckAndRememberFolderProperties(ofld))
			{
				Log.Record("CheckAndRememberFolderProperties returned false");
				Log.EndMethod();
				return false;
			}

			Log.Record("Calendar changed to " + ofld.Name + ofld.FolderPath);

			if (System.IO.File.Exists(Locations.AppDataFolderPath + "\\" + ACalStrings.CalendarFoldersFileName))
			{
				Log.Record("Checking folders file");
				bool CalendarFoundInData = false;
				// Reloads the list from disk before the lookup so the match reflects the saved
				// file.
				ACalData.CalenderFolders.ReadFoldersFromXML();
				ACalFolders.FoldersRow drM = ACalData.CalenderFolders.FolderRecordMatchingEntryID(ofld.EntryID);

				if (drM != null)
				{
					CalendarFoundInData = true;
					Log.Record("Found folder in CalenderFolders dataset: " + drM.DisplayName + " " + drM.FolderPath);
					// Clearing every selection first keeps exactly one record selected, which
					// CurrentlySelectedFolderRecord relies on later.
					ACalData.CalenderFolders.DeselectAll();
					drM.Selected = true;
					// Stored record values replace the ones CheckAndRememberFolderProperties just
					// read from Outlook.
					name = drM.Name;
					displayName = drM.DisplayName;
					entryID = drM.EntryID;
					storeID = drM.StoreID;
					storeName = drM.StoreName;
					sharedCalendarEmailAddress = drM.SharedOwnerEmail;

					// The licence flag changes only for shared calendars; for other folders it
					// keeps its previous value.
					if (!string.IsNullOrEmpty(sharedCalendarEmailAddress))
					{
						Log.Record("sharedCalendarEmailAddress: " + sharedCalendarEmailAddress);
						if (Licence.IsSiteLicenced)
						{
							isLicenced = true;
						}
						else
						{
							isLicenced = ACalData.LicencedUsers.UserHasCurrentRegistration(sharedCalendarEmailAddress);
						}
					}
				}

				if (CalendarFoundInData)
				{
					// Saving happens only when a record was found, persisting the new selection.
					ACalData.CalenderFolders.SaveFoldersDataset();
				}
				else
				{
					Log.Record("Current folder not found in foldersData.");
					Log.Record("FolderPath: " + ofld.FolderPath);
				}
			}
			else
			{
				Log.Record("No folders file found");
			}
			Log.EndMethod();
			// The log reaches the file only on this path; the early returns just end the method.
			Log.WriteToFile();
			return true;

		}

		/// <summary>
		/// Points oFolder at the mailbox's default calendar and records its IDs in the folder
		/// dataset as the default. This bypasses CalendarChangedTo, so dataset selection, shared
		/// address and licence flag stay as they were. Errors are logged, not thrown; a failing
		/// GetDefaultFolder leaves oFolder unchanged.
		/// </summary>
		public static void SetToDefaultCalendar()
		{
			NameSpace ns = null;
			try
			{
				ns = Info.OutlookApplication.GetNamespace("MAPI");
				oFolder = ns.GetDefaultFolder(OlDefaultFolders.olFolderCalendar);
				ACalData.CalenderFolders.DefaultCalendarEntryID = oFolder.EntryID;
				ACalData.CalenderFolders.DefaultCalendarStoreID = oFolder.StoreID;
				CheckAndRememberFolderProperties(oFolder);
			}
			catch (System.Exception e)
			{
				Log.Error(e);
			}
			finally
			{
				if (ns != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ns); }
			}
		}

		/// <summary>
		/// Clears any template folder from the navigation pane first, which may itself fall back to
		/// the default calendar, then checks the explorer's folder. A template or non-appointment
		/// folder switches to the default; an ordinary calendar leaves oFolder as it already was.
		/// The view is applied before the folder is shown.
		/// </summary>
		public static void SetToCurrentOrDefaultCalendarAndShow()
		{
			DeSelectTemplateFolderIfSelected();
			Explorer ex = Info.OutlookApplication.ActiveExplorer();
			MAPIFolder folder = ex.CurrentFolder;
			if (folder.Name == ACalStrings.TemplateFolderName || !(folder.DefaultItemType == OlItemType.olAppointmentItem))
			{
				SetToDefaultCalendar();
			}
			ApplyDefaultViewToCurrentCalendarFolder();
			ShowFolder();

			if (folder != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(folder); }
			if (ex != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ex); }
		}

		/// <summary>
		/// Reopens the folder marked selected in the dataset: shared records by display name,
		/// others by entry and store IDs. Returns false when no record is selected or the lookup
		/// fails, and on failure shows guidance on rebuilding the folder list.
		/// </summary>
		public static bool SetFolderSelectedInDatasetToCurrentCalendar()
		{
			Log.NewMethod("CurrentCalendarFolder.SetFolderSelectedInDatasetToCurrentCalendar");
			bool returnValue = false;
			ACalFolders.FoldersRow drm = ACalData.CalenderFolders.CurrentlySelectedFolderRecord();
			if (drm != null)
			{
				System.Text.StringBuilder msg = new System.Text.StringBuilder();
				if (drm.IsShared)
				{
					frmSimpleMessage sm = new frmSimpleMessage();
					sm.Text = "ACal is working on it.";
					sm.label1.Text = "ACal is looking for a shared Outlook folder named " + drm.DisplayName;
					sm.Show();
					// Lets the modeless progress form paint before the blocking Outlook lookup
					// starts.
					System.Windows.Forms.Application.DoEvents();

					Log.Record(" About to set current calendar to shared calendar: " + drm.DisplayName);
					returnValue = SetToSharedCalendar(drm.DisplayName);
					sm.Close();
					if (!returnValue)
					{
						msg.AppendLine("Could not find an Outlook folder called " + drm.DisplayName + " in shared calendars.");
					}
				}
				else
				{
					frmSimpleMessage sm = new frmSimpleMessage();
					sm.label1.Text = "ACal is looking for an Outlook calendar at " + drm.FolderPath;
					sm.Show();
					sm.Text = "ACal is working on it";
					System.Windows.Forms.Application.DoEvents();
					Log.Record(" About to set current calendar : " + drm.FolderPath);
					returnValue = SetCalendarFromIDs(drm.EntryID, drm.StoreID, drm.DisplayName);
					sm.Close();
					if (!returnValue)
					{
						msg.AppendLine("ACal Could not find an Outlook folder called " + drm.FolderPath + ".");
					}
				}
				// Text exists only when a lookup failed, so success shows no message box.
				if (msg.Length > 0)
				{
					msg.AppendLine();
					msg.AppendLine("This is probably because ACal's list of calendar folders does not properly match the calendar folders actually available to you in Outlook.");
					msg.AppendLine();
					msg.AppendLine("To remedy this come out of the Setup Data form, click the Options button on the ACal tab of the ribbon.");
					msg.AppendLine("On the form that appears click the Calendars tab and then the Build Calendar Folder List.");
					MessageBox.Show(msg.ToString(), "ACal");
				}
			}
			Log.EndMethod();
			return returnValue;
		}

		/// <summary>
		/// Resolves a shared calendar by its display name in the folder dataset. An unknown name
		/// shows a message, falls back to the default calendar and returns false; exceptions go to
		/// ErrorHandler and return false.
		/// </summary>
		public static bool SetToSharedCalendar(string sharedCalendarName)
		{
			Log.NewMethod("SetToSharedCalendar: " + sharedCalendarName);
			try
			{
				ACalFolders.FoldersRow dr = ACalData.CalenderFolders.FolderRecordMatchingDisplayName(sharedCalendarName);
				if (dr == null)
				{
					MessageBox.Show("The folder " + sharedCalendarName + " could not be found.", "ACal can't find folder.");
					SetToDefaultCalendar();
					return false;
				}
				Log.Record("Folder: " + dr.DisplayName);
				NameSpace ns = Info.OutlookApplication.GetNamespace("MAPI");
				string sharedOwnerEmail = dr.SharedOwnerEmail;
				// GetSharedFolderFromDisplayName does the actual Outlook lookup and writes the
				// owner address into the out variable.
				oFolder = ACalData.CalenderFolders.GetSharedFolderFromDisplayName(dr.DisplayName, out sharedOwnerEmail);
				// The result of CalendarChangedTo is not checked; true is returned once the lookup
				// comes back.
				CalendarChangedTo(oFolder);
				return true;
			}
			catch (System.Exception e)
			{
				ErrorHandler.Handle(e);
				return false;
			}
			finally
			{
				Log.EndMethod();
			}

		}

		/// <summary>
		/// Opens a folder by entry and store ID. Missing IDs fall back to the default calendar and
		/// return false. The store ID is probed first with the one-argument and then the
		/// two-argument GetFolderFromID, and if both throw the method returns false.
		/// </summary>
		public static bool SetCalendarFromIDs(string entryID, string storeID, string displayName)
		{
			NameSpace ns = null;
			MAPIFolder fldr = null;
			try
			{
				if (string.IsNullOrEmpty(storeID) || string.IsNullOrEmpty(entryID))
				{
					SetToDefaultCalendar();
					return false;
				}
				try
				{
					ns = Info.OutlookApplication.GetNamespace("MAPI");
					fldr = ns.GetFolderFromID(storeID);
				}
				catch (System.Exception)
				{
					try
					{
						fldr = ns.GetFolderFromID(storeID, storeID);
					}
					catch (System.Exception f)
					{
						Log.Error(f);
						return false;
					}

				}

				// Kept as the current folder, so it is not released in the finally block.
				oFolder = ns.GetFolderFromID(entryID, storeID);
				if (CalendarChangedTo(oFolder))
				{
					// A folder opened by IDs is treated as licensed and not shared.
					isLicenced = true;
					sharedCalendarEmailAddress = string.Empty;
					return true;
				}
				return false;
			}
			catch (System.Exception)
			{
				// Any other failure retries as a shared calendar when a display name is available.
				if (!string.IsNullOrEmpty(displayName))
				{
					return SetToSharedCalendar(displayName);
				}
				return false;
			}
			finally
			{
				if (fldr != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(fldr); }
				if (ns != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ns); }
			}

		}

		/// <summary>
		/// Shows oFolder in the active explorer; failures are logged and leave the explorer as it
		/// was.
		/// </summary>
		public static void ShowFolder()
		{
			Explorer explorer1 = null;
			try
			{
				explorer1 = Info.OutlookApplication.ActiveExplorer();
				explorer1.CurrentFolder = oFolder;
				explorer1.Display();
			}
			catch (System.Exception e)
			{
				Log.Error(e);
			}
			finally
			{
				if (explorer1 != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(explorer1); }
			}

		}

		/// <summary>
		/// Below version 13 the named day/week/month view of oFolder is applied; above 12 the
		/// cached Calendar view is set to five-day week and made the explorer's current view. The
		/// two tests split integers cleanly, so exactly one branch runs.
		/// </summary>
		public static void ApplyDefaultViewToCurrentCalendarFolder()
		{
			if (Info.OutlookMajorVersion < 13)
			{
				try
				{
					Outlook.View view = oFolder.Views[ACalStrings.DayWeekMonthViewName];
					view.Apply();
				}
				catch (System.Exception e)
				{
					Log.Error(e, "Applying DayWeekMothView when OL version < 13");
				}
			}
			if (Info.OutlookMajorVersion > 12)
			{
				CalendarView calView = null;
				try
				{
					calView = (Microsoft.Office.Interop.Outlook.CalendarView)oViews[ACalStrings.Calendar];
					calView.CalendarViewMode = OlCalendarViewMode.olCalendarView5DayWeek;
					oApp.ActiveExplorer().CurrentView = calView;
					calView.Apply();
				}
				catch (System.Exception e)
				{
					Log.Error(e, "Applying olCalendarViewMonth when OL version > 12");
				}
				if (calView != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(calView); }
				// The cached oViews is released here while the field still refers to it; the next
				// CheckAndRememberFolderProperties call assigns a fresh collection.
				if (oViews != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(oViews); }
			}
		}

		/// <summary>
		/// Works on the active explorer's folder, not oFolder. A calendar view gets the requested
		/// mode; any other view type is just reapplied. DoEvents lets Outlook redraw before
		/// returning, and errors are logged.
		/// </summary>
		public static void ApplyViewToCurrentCalendarFolder(OlCalendarViewMode viewMode)
		{
			Explorer ex = Info.OutlookApplication.ActiveExplorer();
			MAPIFolder folder = ex.CurrentFolder;
			Views views = folder.Views;
			Outlook.View view = folder.CurrentView;
			CalendarView calView = null;
			try
			{
				if (view.ViewType == Outlook.OlViewType.olCalendarView)
				{
					calView = (Outlook.CalendarView)view;
					calView.CalendarViewMode = viewMode;
				}
				if (calView != null) { calView.Apply(); }
				view.Apply();
				ex.Display();
				System.Windows.Forms.Application.DoEvents();
			}
			catch (System.Exception e)
			{
				Log.Error(e, "Applying olCalendarViewh when OL version > 12", "viewMode: " + viewMode.ToString());
			}

			if (folder != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(folder); }
			if (calView != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(calView); }
			if (views != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(views); }
			if (ex != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ex); }
		}

		/// <summary>
		/// Uses the cached oViews; when the lookup gives null the category table view is created
		/// first, then applied.
		/// </summary>
		public static void ApplyCategoryTableview()
		{
			if (oViews[ACalStrings.CategoryViewName] == null)
			{
				CreateCategoryListView();
			}
			oViews[ACalStrings.CategoryViewName].Apply();
		}

		/// <summary>
		/// Returns the count of selected folders in the Calendar navigation pane, including any shared 
		/// calendars.
		/// </summary>
		public static int CalendarsSelectedCount()
		{
			// Gives 0 without touching the navigation pane when the current folder is not a
			// calendar, and -1 when a COM call throws.
			int nSelected = 0;

			Microsoft.Office.Interop.Outlook.Explorer explorer = null;
			Microsoft.Office.Interop.Outlook.NavigationPane navigationPane = null;
			Microsoft.Office.Interop.Outlook.CalendarModule calendarModule = null;
			Microsoft.Office.Interop.Outlook.NavigationGroups navigationGroups = null;
			Microsoft.Office.Interop.Outlook.NavigationGroup navigationGroup = null;
			Microsoft.Office.Interop.Outlook.NavigationFolders navigationFolders = null;
			Microsoft.Office.Interop.Outlook.NavigationFolder navigationFolder = null;
			Microsoft.Office.Interop.Outlook.NavigationModule nm = null;

			if (!OLUtils.CurrentFolderIsForCalendar())
			{
				return 0;
			}

			try
			{
				explorer = Info.OutlookApplication.ActiveExplorer();
				navigationPane = explorer.NavigationPane;
				nm = navigationPane.CurrentModule;
				// Any module other than Calendar leaves the count at 0.
				if (nm.NavigationModuleType == OlNavigationModuleType.olModuleCalendar)
				{
					calendarModule = (CalendarModule)navigationPane.CurrentModule;
					navigationGroups = calendarModule.NavigationGroups;
					// Navigation collections are 1-based. Example: one selected folder in the
					// first group and two in the second give 3.
					for (int i = 1; i <= navigationGroups.Count; i++)
					{
						navigationGroup = navigationGroups[i];
						for (int j = 1; j <= navigationGroup.NavigationFolders.Count; j++)
						{
							navigationFolders = navigationGroup.NavigationFolders;
							navigationFolder = navigationFolders[j];
							if (navigationFolder.IsSelected)
							{
								nSelected++;
							}
						}
					}
				}
				return nSelected;
			}
			catch (System.Exception e)
			{
				Log.Error(e);
				return -1;
			}
			finally
			{
				if (nm != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(nm); }
				if (navigationFolder != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationFolder); }
				if (navigationFolders != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationFolders); }
				if (navigationGroup != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationGroup); }
				if (navigationGroups != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationGroups); }
				if (calendarModule != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(calendarModule); }
				if (navigationPane != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationPane); }
				if (explorer != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(explorer); }
			}
		}

		#endregion

		#region private methods

		/// <summary>
		/// Copies the folder's identity values into the static fields and returns false if any read
		/// throws. The fields are set in order, so a failure leaves earlier fields with new values
		/// and later ones with old values.
		/// </summary>
		private static bool CheckAndRememberFolderProperties(MAPIFolder folder)
		{
			try
			{
				name = folder.Name;
				entryID = folder.EntryID;
				storeID = folder.StoreID;
				displayName = folder.Name;
				folderPath = folder.FolderPath;
				defaultItemType = folder.DefaultItemType;
				oViews = folder.Views;
				Log.Record("Folder path: " + folderPath);
				return true;
			}
			catch (System.Exception e)
			{
				Log.Error(e); ;
				return false;
			}
		}

		/// <summary>
		/// Adds a table view saved for all folders of this type, sorted and grouped by Categories,
		/// with groups collapsed and the Recurrence column removed. Needs oViews set to a live
		/// collection.
		/// </summary>
		private static void CreateCategoryListView()
		{
			TableView tableView = (TableView)oViews.Add(ACalStrings.CategoryViewName, OlViewType.olTableView, OlViewSaveOption.olViewSaveOptionAllFoldersOfType);
			tableView.AutoPreview = OlAutoPreview.olAutoPreviewNone;
			tableView.AllowInCellEditing = false;
			tableView.SortFields.RemoveAll();
			tableView.SortFields.Add("Categories");
			tableView.ShowItemsInGroups = true;
			tableView.AutomaticGrouping = true;
			tableView.ViewFields.Remove("Recurrence");
			tableView.DefaultExpandCollapseSetting = Outlook.OlDefaultExpandCollapseSetting.olAllCollapsed;
			tableView.Save();
		}

		/// <summary>
		/// Builds the same view, under the same name, as CreateCategoryListView.
		/// </summary>
		private static void CreateListView()
		{
			TableView tableView = (TableView)oViews.Add(ACalStrings.CategoryViewName, OlViewType.olTableView, OlViewSaveOption.olViewSaveOptionAllFoldersOfType);
			tableView.AutoPreview = OlAutoPreview.olAutoPreviewNone;
			tableView.AllowInCellEditing = false;
			tableView.SortFields.RemoveAll();
			tableView.SortFields.Add("Categories");
			tableView.ShowItemsInGroups = true;
			tableView.AutomaticGrouping = true;
			tableView.ViewFields.Remove("Recurrence");
			tableView.DefaultExpandCollapseSetting = Outlook.OlDefaultExpandCollapseSetting.olAllCollapsed;
			tableView.Save();
		}


		/// <summary>
		/// True when the active explorer's folder holds appointment items. Exceptions are not
		/// caught and reach the caller.
		/// </summary>
		private static bool CurrentExplorerShowsCalendar()
		{
			NameSpace ns = null;
			Explorer explorer = null;
			MAPIFolder fldr = null;
			try
			{
				ns = Info.OutlookApplication.GetNamespace("MAPI");
				explorer = Info.OutlookApplication.ActiveExplorer();
				fldr = explorer.CurrentFolder;
				if (fldr.DefaultItemType == OlItemType.olAppointmentItem)
				{
					return true;
				}
				return false;
			}
			finally
			{
				if (fldr != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(fldr); }
				if (explorer != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(explorer); }
				if (ns != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ns); }
			}
		}

		/// <summary>
		/// Unchecks every calendar named as the template folder in the Calendar navigation module.
		/// Errors in that loop go to ErrorHandler; getting the pane and module happens outside the
		/// try and can throw to the caller.
		/// </summary>
		private static void DeSelectTemplateFolderIfSelected()
		{
			Explorer explorer = null;
			NavigationPane navigationPane = null;
			CalendarModule calendarModule = null;
			NavigationGroups navigationGroups = null;
			NavigationGroup navigationGroup = null;
			NavigationFolders navigationFolders = null;
			NavigationFolder navigationFolder = null;

			NavigationModule nm = null;

			explorer = Info.OutlookApplication.ActiveExplorer();
			navigationPane = explorer.NavigationPane;
			nm = navigationPane.CurrentModule;

			if (nm.NavigationModuleType == OlNavigationModuleType.olModuleCalendar)
			{
				try
				{
					calendarModule = (CalendarModule)navigationPane.CurrentModule;
					navigationGroups = calendarModule.NavigationGroups;
					for (int i = 1; i <= navigationGroups.Count; i++)
					{
						navigationGroup = navigationGroups[i];
						for (int j = 1; j <= navigationGroup.NavigationFolders.Count; j++)
						{
							navigationFolders = navigationGroup.NavigationFolders;
							navigationFolder = navigationFolders[j];
							if (navigationFolder.DisplayName == ACalStrings.TemplateFolderName)
							{
								navigationFolder.IsSelected = false;
							}
						}
					}
				}
				catch (System.Exception e)
				{
					ErrorHandler.Handle(e);
				}
				// Falls back to the default calendar when nothing is left selected; an error count
				// of -1 does not trigger this.
				if (CalendarsSelectedCount() == 0)
				{
					SetToDefaultCalendar();
				}
			}
			if (nm != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(nm); }
			if (navigationFolder != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationFolder); }
			if (navigationFolders != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationFolders); }
			if (navigationGroup != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationGroup); }
			if (navigationGroups != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationGroups); }
			if (calendarModule != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(calendarModule); }
			if (navigationPane != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(navigationPane); }
			if (explorer != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(explorer); }

		}

		/// <summary>
		/// Resyncs with the explorer: only an appointment folder not named as the template goes
		/// through CalendarChangedTo, otherwise state is unchanged.
		/// </summary>
		private static void GetCurrentExplorerFolder()
		{
			Explorer olExplorer = null;
			MAPIFolder fldr = null;

			try
			{
				olExplorer = Info.OutlookApplication.ActiveExplorer();
				if (olExplorer != null)
				{
					fldr = olExplorer.CurrentFolder;
					if (fldr.DefaultItemType == OlItemType.olAppointmentItem && fldr.Name != ACalStrings.TemplateFolderName)
					{
						CalendarChangedTo(fldr);
					}
				}

			}
			catch (System.Exception e)
			{
				ErrorHandler.Handle(e);
			}
			finally
			{
				if (fldr != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(fldr); }
				if (olExplorer != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(olExplorer); }
			}
		}

		/// <summary>
		/// Scans modules by 1-based index up to Count minus 1 and makes the first Calendar module
		/// current; nothing changes when none matches.
		/// </summary>
		private static void SelectCalendarInNavPanel()
		{
			Explorer ex = Info.OutlookApplication.ActiveExplorer();
			NavigationPane panel = ex.NavigationPane;
			NavigationModule module = null;
			try
			{
				for (int i = 1; i < panel.Modules.Count; i++)
				{
					module = panel.Modules[i];
					if (module.NavigationModuleType == OlNavigationModuleType.olModuleCalendar)
					{
						panel.CurrentModule = module;
						return;
					}
				}
			}
			finally
			{
				if (module != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(module); }
				if (panel != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(panel); }
				if (ex != null) { CyviTia.AddinUtils.ComObjects.ReleaseComObject(ex); }
			}
		}

		/// <summary>
		/// Above version 11, switches oFolder's current view to month mode when the cached item
		/// type is appointments. A failing cast or apply goes to ErrorHandler.
		/// </summary>
		private static void SetCalendarViewModeIfRelevant()
		{
			if (Info.OutlookMajorVersion > 11)
			{
				try
				{
					if (defaultItemType == OlItemType.olAppointmentItem)
					{
						CalendarView calView = (CalendarView)oFolder.CurrentView;
						calView.CalendarViewMode = OlCalendarViewMode.olCalendarViewMonth;
						calView.Apply();
					}
				}
				catch (System.Exception e)
				{
					ErrorHandler.Handle(e);
				}
			}
		}

		/// <summary>
		/// Selection happens before showing, so ShowFolder displays the default calendar.
		/// </summary>
		private static void SetToDefaultCalendarAndShow()
		{
			SetToDefaultCalendar();
			ShowFolder();
		}

		/// <summary>
		/// Reading AddressBookName is only a probe; any exception, including a null oFolder, is
		/// logged and the current folder is re-read from the explorer.
		/// </summary>
		private static void TrapFolderErrorIfNecessary()
		{
			try
			{
				string id = oFolder.AddressBookName;
			}
			catch (System.Exception e)
			{
				Log.Error(e);
				GetCurrentExplorerFolder();
			}
		}
	}
	#endregion
}
