/*
 * Keeps a list of Outlook calendar folders in a DataSet, saved as XML in the app-data folder, and
 * lets the user pick one as the current calendar. The list comes from that file or, when empty,
 * from Outlook: every folder of every store is searched for appointment folders, then calendars
 * from the calendar navigation pane that are not yet listed are added and flagged shared. The
 * finders skip rows marked Deleted and return the first match. Choose loads the list if needed,
 * shows a modal list box, moves the Selected flag to the chosen row and hands that row to
 * CurrentCalendarFolder.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Windows.Forms;
using Microsoft.Office.Interop.Outlook;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// The calendar folders the user can put appointments or timetables in (ACalFolders.xml):
    /// the calendars of the user's own stores and the shared calendars shown in Outlook's
    /// calendar navigation pane, with the one chosen last marked Selected.
    /// </summary>
    public partial class ACalFolders {
        /// <summary>
        /// For Timetable the row whose EntryID equals DefaultCalendarEntryID is left out of the
        /// choices and the dialog title changes; CreatingAppointments offers every live row.
        /// </summary>
        public enum ChooseFor { CreatingAppointments, Timetable }

        /// <summary>
        /// Within this class only BuildCalendarFolderDataset writes this, from the default
        /// calendar; Choose compares row EntryIDs with it to leave that calendar out of timetable
        /// choices.
        /// </summary>
        public string DefaultCalendarEntryID { get; set; }

        public string DefaultCalendarStoreID { get; set; }

        /// <summary>
        /// Built again on every use by joining the app-data folder and the file-name constant with
        /// a backslash.
        /// </summary>
        private static string FilePath => $"{Locations.AppDataFolderPath}\\{ACalStrings.CalendarFoldersFileName}";

        #region file

        public void ReadFoldersFromXML() {
            try {
                // Clearing first makes a read replace the list instead of adding to rows already
                // loaded.
                Clear();
                // A missing file is not an error: the list stays empty, which
                // ReadFoldersFromXmlIfEmpty takes as the cue to build from Outlook.
                if (File.Exists(FilePath)) {
                    ReadXml(FilePath);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Reading folders", FilePath);
                // Clearing again drops any rows ReadXml loaded before it failed, so a damaged file
                // leaves an empty list.
                Clear();
            }
        }

        /// <summary>Reads the list when it is empty, and builds it from Outlook when there is no file either.</summary>
        public void ReadFoldersFromXmlIfEmpty() {
            // Reads only when there are no rows at all, so rows already in memory, saved or not,
            // are kept.
            if (Folders.Count == 0) {
                ReadFoldersFromXML();
            }

            // Checked again after the read: an empty list now means no usable file, so the list is
            // built from Outlook with nothing selected, and the build saves it.
            if (Folders.Count == 0) {
                BuildCalendarFolderDataset(true, false);
            }
        }

        public void SaveFoldersDataset() {
            try {
                // AcceptChanges runs only after a successful write; it marks rows unchanged and
                // removes those marked Deleted, so after a failed write the row states stay as
                // they were.
                WriteXml(FilePath);
                AcceptChanges();
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Saving folders", FilePath);
            }
        }

        #endregion

        #region records

        /// <summary>
        /// Rows marked Deleted are skipped because reading their fields throws; with duplicate
        /// EntryIDs the first row in table order wins, and null means no match.
        /// </summary>
        public FoldersRow FolderRecordMatchingEntryID(string entryID) {
            foreach (FoldersRow f in Folders) {
                if (f.RowState != DataRowState.Deleted && f.EntryID == entryID) {
                    return f;
                }
            }

            return null;
        }

        /// <summary>
        /// Exact, case-sensitive comparison on DisplayName; the first live match wins and null
        /// means none.
        /// </summary>
        public FoldersRow FolderRecordMatchingDisplayName(string displayName) {
            foreach (FoldersRow f in Folders) {
                if (f.RowState != DataRowState.Deleted && f.DisplayName == displayName) {
                    return f;
                }
            }

            return null;
        }

        /// <summary>
        /// Choose and BuildCalendarFolderDataset call DeselectAll before setting a flag, so
        /// normally at most one live row matches here.
        /// </summary>
        public FoldersRow CurrentlySelectedFolderRecord() {
            foreach (FoldersRow f in Folders) {
                if (f.RowState != DataRowState.Deleted && f.Selected) {
                    return f;
                }
            }

            return null;
        }

        public void DeselectAll() {
            foreach (FoldersRow f in Folders) {
                if (f.RowState != DataRowState.Deleted && f.Selected) {
                    f.Selected = false;
                }
            }
        }

        public string DisplayNameOfCurrentlySelectedFolder() {
            FoldersRow f = CurrentlySelectedFolderRecord();
            // With no selected row the name comes from the current calendar held by
            // CurrentCalendarFolder, not from the list.
            return f == null ? CurrentCalendarFolder.DisplayName : f.DisplayName;
        }

        /// <summary>The last part of the selected folder's path, e.g. "Year 7" for \\teacher@school.example\Calendar\Year 7.</summary>
        public string LastPathElementForCurrentlySelectedFolder() {
            FoldersRow f = CurrentlySelectedFolderRecord();
            if (f == null) {
                return string.Empty;
            }

            // Trailing backslashes go first: \\Mailbox\Calendar\Year 7\ becomes
            // \\Mailbox\Calendar\Year 7, and the text after the last backslash, Year 7, is
            // returned.
            string path = f.FolderPath.TrimEnd('\\');
            // Shared rows and paths that were only backslashes give DisplayName; a path with no
            // backslash left is returned whole, since LastIndexOf gives -1 and the substring
            // starts at 0.
            return f.IsShared || path.Length == 0 ? f.DisplayName : path.Substring(path.LastIndexOf('\\') + 1);
        }

        #endregion

        #region Outlook

        /// <summary>
        /// Lists every calendar folder of the user's stores, then the shared calendars in the
        /// calendar navigation pane; with clearFirst the old list goes, otherwise only new folders
        /// are added. With select, the current calendar is marked selected. The list is saved.
        /// </summary>
        public void BuildCalendarFolderDataset(bool clearFirst, bool select) {
            // Clear runs outside the try, so if Outlook then fails the list stays empty and that
            // empty list is saved below.
            if (clearFirst) {
                Clear();
            }

            try {
                NameSpace ns = Info.OutlookApplication.GetNamespace("MAPI");
                // The default calendar's IDs are captured before the walk so that Choose can later
                // recognise that row by EntryID.
                MAPIFolder defaultCalendar = ns.GetDefaultFolder(OlDefaultFolders.olFolderCalendar);
                DefaultCalendarEntryID = defaultCalendar.EntryID;
                DefaultCalendarStoreID = defaultCalendar.StoreID;
                // Each top-level folder of the namespace is a store; its whole tree is searched
                // and its name is stored as StoreName on every row found in it.
                foreach (MAPIFolder store in ns.Folders) {
                    AddCalendarFolders(store, store.Name);
                }

                foreach (NavigationFolder nf in CalendarNavigationFolders()) {
                    MAPIFolder folder = nf.Folder;
                    // A pane calendar already listed by EntryID, such as one from the user's own
                    // stores, is not added again; the rest go in as shared with an empty store
                    // name.
                    if (FolderRecordMatchingEntryID(folder.EntryID) == null) {
                        AddFolderRow(folder, nf.DisplayName, string.Empty, true);
                    }
                }

                // A null current EntryID skips this step and keeps the old selection; otherwise
                // all flags are cleared, so a current calendar missing from the list leaves no row
                // selected.
                if (select && CurrentCalendarFolder.EntryID != null) {
                    FoldersRow current = FolderRecordMatchingEntryID(CurrentCalendarFolder.EntryID);
                    DeselectAll();
                    if (current != null) {
                        current.Selected = true;
                    }
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Building the calendar folder list");
            }

            // Saving sits outside the try, so rows gathered before an error are still written and
            // accepted.
            SaveFoldersDataset();
        }

        private void AddCalendarFolders(MAPIFolder folder, string storeName) {
            // Only folders whose default item type is appointment are added, but the recursion
            // goes into every subfolder, so a calendar nested under a mail folder is still found.
            if (folder.DefaultItemType == OlItemType.olAppointmentItem && FolderRecordMatchingEntryID(folder.EntryID) == null) {
                AddFolderRow(folder, folder.Name, storeName, false);
            }

            foreach (MAPIFolder sub in folder.Folders) {
                AddCalendarFolders(sub, storeName);
            }
        }

        private void AddFolderRow(MAPIFolder folder, string displayName, string storeName, bool isShared) {
            // The row gets names, IDs, path and the shared flag; Selected and SharedOwnerEmail are
            // not set here.
            FoldersRow r = Folders.NewFoldersRow();
            r.Name = folder.Name;
            r.DisplayName = displayName;
            r.EntryID = folder.EntryID;
            r.StoreID = folder.StoreID;
            r.StoreName = storeName;
            r.FolderPath = folder.FolderPath;
            r.IsShared = isShared;
            Folders.AddFoldersRow(r);
        }

        /// <summary>The folders of every group of the calendar module in the navigation pane.</summary>
        private static List<NavigationFolder> CalendarNavigationFolders() {
            List<NavigationFolder> found = new List<NavigationFolder>();
            // Without an active explorer there is no navigation pane to read, so the empty list is
            // returned.
            Explorer explorer = Info.OutlookApplication.ActiveExplorer();
            if (explorer == null) {
                return found;
            }

            NavigationPane pane = explorer.NavigationPane;
            // Outlook collections are 1-based, hence every loop here runs from 1 to Count
            // inclusive.
            for (int m = 1; m <= pane.Modules.Count; m++) {
                NavigationModule module = pane.Modules[m];
                // Only calendar modules are read; the cast to CalendarModule below relies on this
                // type check.
                if (module.NavigationModuleType != OlNavigationModuleType.olModuleCalendar) {
                    continue;
                }

                NavigationGroups groups = ((CalendarModule)module).NavigationGroups;
                for (int g = 1; g <= groups.Count; g++) {
                    NavigationFolders folders = groups[g].NavigationFolders;
                    for (int f = 1; f <= folders.Count; f++) {
                        // Folders are added from every group with no check for repeats, so a
                        // calendar shown in two groups appears twice.
                        found.Add(folders[f]);
                    }
                }
            }

            return found;
        }

        /// <summary>The display names of the calendars ticked in the navigation pane, comma separated.</summary>
        public string CalendarNamesSelectedInNavigationPane() {
            List<string> names = new List<string>();
            try {
                foreach (NavigationFolder nf in CalendarNavigationFolders()) {
                    if (nf.IsSelected) {
                        names.Add(nf.DisplayName);
                    }
                }
            } catch (Exception ex) {
                // An Outlook error is only logged; names collected before it are still joined, and
                // none at all gives an empty string.
                Log.Error(ex);
            }

            return string.Join(", ", names);
        }

        /// <summary>
        /// The shared calendar shown under that name in the navigation pane, with its owner's
        /// address from the list (empty when not known); null when no such calendar is shown.
        /// </summary>
        public MAPIFolder GetSharedFolderFromDisplayName(string displayName, out string sharedOwnerEmail) {
            FoldersRow r = FolderRecordMatchingDisplayName(displayName);
            // The owner address comes from the saved list and is set before the pane is searched,
            // so it can be non-empty even when null is returned.
            sharedOwnerEmail = r == null ? string.Empty : r.SharedOwnerEmail;
            foreach (NavigationFolder nf in CalendarNavigationFolders()) {
                // The first pane folder with exactly this display name is returned, whether or not
                // the list marks it shared.
                if (nf.DisplayName == displayName) {
                    return nf.Folder;
                }
            }

            return null;
        }

        /// <summary>
        /// Lets the user pick a calendar from the list (for a new timetable the default calendar,
        /// which has the default timetable, is left out) and makes it the current calendar. On
        /// cancel, with changeOnCancel, the default calendar becomes current. The choice is saved
        /// when writeIdentifierToXML.
        /// </summary>
        public bool Choose(ChooseFor chooseFor, bool changeOnCancel, bool writeIdentifierToXML) {
            // Makes sure there is something to offer, loading the file or building from Outlook
            // when the list is empty.
            ReadFoldersFromXmlIfEmpty();
            List<FoldersRow> choices = new List<FoldersRow>();
            foreach (FoldersRow f in Folders) {
                if (f.RowState != DataRowState.Deleted && !(chooseFor == ChooseFor.Timetable && f.EntryID == DefaultCalendarEntryID)) {
                    choices.Add(f);
                }
            }

            FoldersRow chosen = ShowChooser(chooseFor, choices);
            // Cancel, or OK with nothing selected, returns false and leaves the Selected flags as
            // they were.
            if (chosen == null) {
                if (changeOnCancel) {
                    CurrentCalendarFolder.SetToDefaultCalendar();
                }

                return false;
            }

            // All flags are cleared before the chosen row is marked, so only one row ends up
            // selected.
            DeselectAll();
            chosen.Selected = true;
            // Shared calendars are resolved by display name through the navigation pane, own
            // calendars by EntryID and StoreID; the result reports whether the current calendar
            // changed.
            bool changed = chosen.IsShared
                ? CurrentCalendarFolder.SetToSharedCalendar(chosen.DisplayName)
                : CurrentCalendarFolder.SetCalendarFromIDs(chosen.EntryID, chosen.StoreID, chosen.DisplayName);
            // Without saving, the new Selected flag lives only in memory until a later
            // SaveFoldersDataset.
            if (writeIdentifierToXML) {
                SaveFoldersDataset();
            }

            return changed;
        }

        private static FoldersRow ShowChooser(ChooseFor chooseFor, List<FoldersRow> choices) {
            // The using block disposes the form and its controls after the choice has been read.
            using (Form frm = new Form()) {
                frm.Text = chooseFor == ChooseFor.Timetable ? "Choose the calendar for the new timetable" : "Choose the calendar for the appointments";
                frm.StartPosition = FormStartPosition.CenterScreen;
                frm.Width = 420;
                frm.Height = 320;
                ListBox list = new ListBox { Dock = DockStyle.Fill };
                foreach (FoldersRow f in choices) {
                    // Items go in the same order as choices, so the list box index maps straight
                    // back to a row; shared rows get a (shared) tag, others their folder path
                    // after two spaces.
                    list.Items.Add(f.IsShared ? $"{f.DisplayName} (shared)" : $"{f.DisplayName}  {f.FolderPath}");
                }

                Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Dock = DockStyle.Bottom };
                // Double-click with an item selected sets DialogResult, which closes the modal
                // form as if OK were pressed.
                list.DoubleClick += (s, e) => { if (list.SelectedIndex >= 0) { frm.DialogResult = DialogResult.OK; } };
                // The list is added first, so it is docked last and fills the space left above the
                // two bottom-docked buttons.
                frm.Controls.Add(list);
                frm.Controls.Add(ok);
                frm.Controls.Add(cancel);
                frm.AcceptButton = ok;
                frm.CancelButton = cancel;
                // The index is read after ShowDialog returns but before disposal; OK with no
                // selection falls through to null.
                if (frm.ShowDialog() == DialogResult.OK && list.SelectedIndex >= 0) {
                    return choices[list.SelectedIndex];
                }
            }

            return null;
        }

        #endregion
    }
}
