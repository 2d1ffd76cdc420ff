/*
 * Moves lesson content between a series of Outlook appointments that share the selected
 * appointment's category, through a three-step form. PrepareAndShowform reads the current
 * appointment, derives the search category and class name into static fields, shows frmReschedule
 * and starts an Outlook AdvancedSearch for appointments with that category from that date on. When
 * the search completes, ProcessAdvancedSearchResults fills the shared dsReschedule table and
 * accepts its changes so all rows start unchanged. MoveContentInPreviewGrid then rearranges
 * subjects and bodies in that table only, and SaveChangesToOutlook writes back just the rows it
 * left modified. All state is static, so each step relies on fields set by the earlier ones, and a
 * new PrepareAndShowform call replaces them.
 */
using System;
using System.Data;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Forms;
using Outlook = Microsoft.Office.Interop.Outlook;

namespace CyviTia.ACalWinFormLib.Logic
{
    public static class Reschedule
    {
        /// <summary>
        /// Holds one row per found appointment; the methods below use grid row indexes directly as
        /// indexes into this table.
        /// </summary>
        internal static ReScheduleDataset dsReschedule;

        /// <summary>
        /// Grid row that receives the first moved content; set by MoveContentInPreviewGrid.
        /// </summary>
        static int rowIndexForFirstApptReceivingMovedContent;
        static int apptsToMoveCount;
        /// <summary>
        /// Class name and category of the selected appointment, set in PrepareAndShowform; the
        /// class name builds the default subject "period: className" and the category feeds the
        /// search filter.
        /// </summary>
        static string className = string.Empty;
        static string searchCategory = string.Empty;
        /// <summary>
        /// The open form; the search-complete handler and the move step both write to it.
        /// </summary>
        static frmReschedule frm;

        internal enum RescheduleStep { Step1, Step2, Step3 }

        /// <summary>
        /// Set to Step2 once the search has been started and to Step3 after content is moved.
        /// </summary>
        internal static RescheduleStep CurrentStep;

        /// <summary>
        /// Entry point for a reschedule. The counters are reset, and nothing more happens after a
        /// message when there is no current appointment or it has no content to move.
        /// </summary>
        public static void PrepareAndShowform()
        {
            apptsToMoveCount = 0;
            rowIndexForFirstApptReceivingMovedContent = 0;

            Outlook.AppointmentItem oAppt;
            oAppt = OLUtils.GetCurrentAppointmentItem();

            if (oAppt != null)
            {
                searchCategory = GetSingleCategory(oAppt);
                className = ClassNameFromCategory(searchCategory);

                // The content check uses className, so it runs once className is set.
                if (UserWarnedIfSelectedappoinmtnetHasNoContent(oAppt)) return;

                frm = new frmReschedule();

                frm.label1.Text = InstructionsStep1();

                frm.Show();
                frm.Cursor = Cursors.WaitCursor;
                // DoEvents lets the form and the wait cursor paint before the search is started.
                Application.DoEvents();

                dsReschedule = new ReScheduleDataset();
                frm.apptsToRescheduleBindingSource.DataSource = dsReschedule.ApptsToReschedule;
                // Mono's grid, bound while its binding source had no list, shows the rows without their values until bound again.
                if (Type.GetType("Mono.Runtime") != null) { frm.apptsToRescheduleDataGridView.DataSource = null; frm.apptsToRescheduleDataGridView.DataSource = frm.apptsToRescheduleBindingSource; }

                // The search runs in Outlook and its results arrive later through
                // ProcessAdvancedSearchResults; the grid is filled there, not here.
                SearchForRelatedAppointments(oAppt);

                // Released once the search has been started; only its categories, start, EntryID,
                // body and subject were used.
                ComObjects.ReleaseComObject(oAppt);

                frm.Cursor = Cursors.Default;
                // Step2 is set here, even though the search results may not have arrived yet.
                CurrentStep = RescheduleStep.Step2;
            }
            else
            {
                MessageBox.Show("There is no appointment selected to reschedule.", "ACal Reschedule");
            }
        }
        
        private static string InstructionsStep1()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Step 1");
            sb.AppendLine();
            sb.AppendLine("ACal is now looking for all the subsequent appointments with the same category as the one you selected - " + searchCategory + ".");
            return sb.ToString();
        }

        private static bool UserWarnedIfSelectedappoinmtnetHasNoContent(Outlook.AppointmentItem oApt)
        {
            if (AppointmentHasContent(oApt))
            {
                return false;
            }
            MessageBox.Show("The selected appointment does not have any content to reschedule.", "ACal can not reschedule");
            return true;
        }


        /// <summary>
        /// Treats an appointment as having content when its body is not empty, or when it is in the
        /// My Timetable category and its subject differs from the default "period: className". With
        /// className "7A", a subject "P1: 7A" has no content while "P1: 7A quiz" has.
        /// </summary>
        private static bool AppointmentHasContent(Outlook.AppointmentItem oAppt)
        {
            //if it has a Body then it has some content.
            if (!string.IsNullOrEmpty(oAppt.Body))
            {
                return true;
            }

            //if it is my timetable and it's subject is anything more than the defaul, it has content.
            else if (ACalCategories.MainCategory(oAppt) == ACalCategories.MyTimetableCategoryName())
            {
                // PeriodNameFromSubject returns an empty string when there is no colon, so the
                // default becomes ": 7A"; a subject without a colon never equals it and counts as
                // content.
                string defaultSubject = PeriodNameFromSubject(oAppt.Subject) + ": " + className;
                if (oAppt.Subject == defaultSubject)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            return false;
        }


        /// <summary>
        /// Starts an AdvancedSearch over the current folder for appointments with the search
        /// category from the selected appointment's date onward. Nothing is searched when the
        /// appointment has no categories, and errors go to ErrorHandler.
        /// </summary>
        internal static void SearchForRelatedAppointments(Outlook.AppointmentItem oAppt)
        {
            if (oAppt == null)
            {
                return;
            }

            Outlook.Search oSearch = null;

            string searchScope = string.Empty;
            string searchFilter = string.Empty;
            string searchTag = string.Empty;

            try
            {

                if (!string.IsNullOrEmpty(oAppt.Categories))
                {
                    searchFilter = GetSearchFilter(oAppt);

                    searchScope = GetSearchScope();

                    searchTag = GetSearchTag(oAppt.EntryID, Outlook.OlItemType.olAppointmentItem);

                    // The true argument includes subfolders; the tag lets
                    // ProcessAdvancedSearchResults tell this search apart from others.
                    oSearch = Info.OutlookApplication.AdvancedSearch(searchScope, searchFilter, true, searchTag);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
            finally
            {
                // The local Search reference is released whether or not starting the search
                // failed.
                if (oSearch != null) ComObjects.ReleaseComObject(oSearch);
            }
        }


        /// <summary>
        /// Builds a filter of the form &lt;category&gt; LIKE '%cat%' AND &lt;start&gt; &gt;=
        /// 'date', with single quotes in the category doubled so they stay inside the literal. The
        /// start test uses only the date, so earlier appointments on the same day also match, and
        /// the % wildcards also match categories that merely contain the text.
        /// </summary>
        private static string GetSearchFilter(Outlook.AppointmentItem oAppt)
        {
            StringBuilder sb = new StringBuilder();

            sb.Append(PropTag.Category + " LIKE " + "'%" + searchCategory.Replace("'", "''") + "%'");
            sb.Append(" AND ");

            sb.Append(PropTag.Start + ">=" + "'" + oAppt.Start.ToShortDateString() + "'");

            return sb.ToString();
        }


        /// <summary>
        /// Picks the category used for the search. For "7A Maths, My Timetable" the parts are "7A
        /// Maths" and " My Timetable", and the first one not containing "My Timetable" is returned
        /// trimmed. A single category is returned as is; an empty list, or a list whose parts all
        /// contain "My Timetable", gives an empty string.
        /// </summary>
        private static string GetSingleCategory(Outlook.AppointmentItem oAppt)
        {
            if (String.IsNullOrEmpty(oAppt.Categories))
            {
                return String.Empty;
            }
            if (oAppt.Categories.Contains(","))
            {
                string[] cats = oAppt.Categories.Split(',');
                for (int i = 0; i < cats.Length; i++)
                {
                    // Returns the first category that does not contain "My Timetable". The part
                    // is trimmed of the leading space left by ", ".
                    if (!cats[i].Contains("My Timetable"))
                    {
                        return cats[i].Trim();
                    }
                }
                return string.Empty;
            }
            else
            {
                return oAppt.Categories;
            }
        }


        /// <summary>
        /// The scope is the path of the folder shown in the active Outlook explorer, quoted, with
        /// inner quotes doubled.
        /// </summary>
        private static string GetSearchScope()
        {
            Outlook.MAPIFolder CurrentFolder = null;
            string searchScope = string.Empty;
            CurrentFolder = Info.OutlookApplication.ActiveExplorer().CurrentFolder;
            searchScope = "'" + CurrentFolder.FolderPath.Replace("'", "''") + "'";
            return searchScope;
        }


        /// <summary>
        /// For EntryID "X" the tag is "ACal:X:olAppointmentItem"; its "ACal" start is what
        /// ProcessAdvancedSearchResults checks.
        /// </summary>
        private static string GetSearchTag(string EntryID, Outlook.OlItemType ItemTypeToSearchFor)
        {
            return "ACal:" + EntryID + ":" + ItemTypeToSearchFor.ToString();
        }


        /// <summary>
        /// Handles the AdvancedSearchComplete event. Searches whose tag does not start with "ACal"
        /// are ignored. Each result is added as a grid row in ascending order of start date.
        /// </summary>
        public static void ProcessAdvancedSearchResults(object hostObj)
        {
            Outlook.Search oSearch = hostObj as Outlook.Search;
            Outlook.Results oResults = null;
            oResults = oSearch.Results;

            if (!oSearch.Tag.StartsWith("ACal"))
            {
                return;
            }

            if (oResults.Count > 0)
            {
                Outlook.AppointmentItem currentApt;

                // The false argument sorts ascending by start, which gives the grid order
                // described in the step 2 text.
                oResults.Sort("[Start]", false);

                // Outlook collections are indexed from 1, so the loop runs from 1 to Count; items
                // that are not appointments are skipped.
                for (int i = 1; i <= oResults.Count; i++)
                {
                    currentApt = oResults[i] as Outlook.AppointmentItem;
                    if (currentApt != null)
                    {
                        AddAppointmentToAptsToReschedule(currentApt, true);
                        ComObjects.ReleaseComObject(currentApt);
                    }
                }
                //ensures that rowstate of all rows is unchanged and prevents the UpdateOutook method
                dsReschedule.AcceptChanges();
            }
            else
            {
                MessageBox.Show("There were no other appoimtnets with the same category.", "ACal Reschedule");
            }
            // frm is null when no form has been created, so the step 2 text is only set when one
            // exists.
            if (frm != null)
            {
                frm.label1.Text = InstructionStep2();
            }
        }

        
        /// <summary>
        /// Adds a grid row from the appointment's start, subject, body and EntryID;
        /// SaveChangesToOutlook uses the EntryID to find the item again.
        /// </summary>
        private static void AddAppointmentToAptsToReschedule(Outlook.AppointmentItem oAppt, bool selected)
        {
            ReScheduleDataset.ApptsToRescheduleRow newApptRow;
            newApptRow = dsReschedule.ApptsToReschedule.NewApptsToRescheduleRow();
            newApptRow.Date = oAppt.Start;
            newApptRow.Subject = oAppt.Subject;
            newApptRow.Content = oAppt.Body;
            newApptRow.EntryID = oAppt.EntryID;
            newApptRow.RescheduledContent = false;
            dsReschedule.ApptsToReschedule.Rows.Add(newApptRow);
        }


        private static string InstructionStep2()
        {

            StringBuilder sb = new StringBuilder();

            sb.AppendLine("STEP 2");
            sb.AppendLine();
            sb.AppendLine("The first line of the grid shows the appointment you selected. Below it are the other appointments for " + searchCategory + ".");
            sb.AppendLine();
            sb.AppendLine("Select the rows for the appointments of which you want to move the content. They will have a blue highlight.");
            sb.AppendLine();
            sb.Append("Then move the mouse down to indicate the appointments to which you want to move the content.");
            sb.Append("The green highlight shows the appointments that will recieve the content. ");
            sb.AppendLine("If a row is red it already has content that will be overwritten by this operation if you go ahead with it.");
            sb.AppendLine();
            sb.AppendLine("Double-click when the highlight correctly indicates the appointments to which you want to move the content.");
            sb.AppendLine();
            sb.AppendLine("For more detailed instruction click the Help button,");

            return sb.ToString();
        }


        /// <summary>
        /// Takes the content of the selected rows in ascending order. It clears the selected rows,
        /// then writes the content into consecutive rows starting at the clicked row. For example,
        /// with selected rows 2 and 4 and a click on 6, rows 2 and 4 are cleared and rows 6 and 7
        /// receive the content. The clicked row plus the count must stay within the grid.
        /// </summary>
        internal static void MoveContentInPreviewGrid(int rowIndexClicked)
        {
            rowIndexForFirstApptReceivingMovedContent = rowIndexClicked;
            // previousSelection holds the grid rows chosen in step 2; its count is the number of
            // rows moved.
            int selCount = frm.previousSelection.Count;
            string[] details = new string[selCount];
            string[] messages = new string[selCount];

            int[] selectedRowsIndexes = PutIndexesOfSelectedRowsIntoSortedArray();

            int limit = frm.previousSelection.Count;
            // Subjects and bodies are copied out before any row is cleared, so the move still
            // works when the receiving block overlaps the selection: with rows 2 and 3 selected
            // and a click on 3, row 3's content is captured first, then written to row 4.
            for (int i = 0; i < limit; i++)
            {
                // Only the part after "period: " moves, so "P1: 7A quiz" contributes "7A quiz" and
                // the receiving row keeps its own period name.
                details[i] = SubjectWithoutPeriodName(dsReschedule.ApptsToReschedule[selectedRowsIndexes[i]].Subject);

                messages[i] = dsReschedule.ApptsToReschedule[selectedRowsIndexes[i]].Content;
            }

            Application.DoEvents();

            // Only the selected rows are cleared; unselected rows between them keep their content.
            foreach (int i in selectedRowsIndexes)
            {
                RemoveExtraContentFromRow(i);
            }

            // DoEvents lets the grid repaint between clearing and writing.
            Application.DoEvents();

            int r = 0;
            for (int i = rowIndexForFirstApptReceivingMovedContent; i < rowIndexForFirstApptReceivingMovedContent + limit; i++)
            {
                // Here r counts through the captured content and i is the receiving row; they are
                // passed as AddContentToRow's contentIndex and r, and the call returns the next
                // content index.
                r = AddContentToRow(details, messages, r, i);
            }

            frm.label1.Text = InstructionsStep3();

            CurrentStep = RescheduleStep.Step3;

            // The selection is cleared and the grid repainted so the preview shows the moved
            // values.
            frm.apptsToRescheduleDataGridView.ClearSelection();
            frm.apptsToRescheduleDataGridView.Refresh();
        }


        /// <summary>
        /// Returns the highest selected row index, found by IndexOfLastSelectedRow.
        /// </summary>
        private static int SelectLimitOfRowsToBeCleared(int[] selectedRowsIndexes, int rowIndexForFirstApptReceivingMovedContent)
        {
            int ind = IndexOfLastSelectedRow(selectedRowsIndexes);

            if (ind < rowIndexForFirstApptReceivingMovedContent)
            {
                return ind;
            }

            return ind;

        }

        /// <summary>
        /// The array is sorted ascending, so its last entry is the highest index; the array must
        /// not be empty.
        /// </summary>
        private static int IndexOfLastSelectedRow(int[] selectedRows)
        {
            int arrLength = selectedRows.Length;

            return selectedRows[arrLength - 1];
        }

        /// <summary>
        /// Sorting makes content move in grid order whatever the order in which rows were selected:
        /// rows picked as 5 and then 2 become 2, 5, and row 2's content lands first.
        /// </summary>
        private static int[] PutIndexesOfSelectedRowsIntoSortedArray()
        {
            int countOne = frm.previousSelection.Count;
            int[] selectedRowsIndexes = new int[frm.previousSelection.Count];

            for (int i = 0; i < countOne; i++)
            {
                int newInt = frm.previousSelection[i].Index;

                selectedRowsIndexes[i] = newInt;
            }

            Array.Sort(selectedRowsIndexes);

            return selectedRowsIndexes;
        }

        /// <summary>
        /// Writes one captured item into grid row r. The subject keeps the row's own period and
        /// takes the moved text, so "P3: 7A" receiving "7A quiz" becomes "P3: 7A quiz". Returns
        /// contentIndex + 1 for the next call.
        /// </summary>
        private static int AddContentToRow(string[] subjectDetailsToMove, string[] contentsToMove, int contentIndex, int r)
        {
            string currentSubject = dsReschedule.ApptsToReschedule[r].Subject;

            dsReschedule.ApptsToReschedule[r].Subject = PeriodNameFromSubject(currentSubject) + ": " + subjectDetailsToMove[contentIndex];
            dsReschedule.ApptsToReschedule[r].Content = contentsToMove[contentIndex];

            contentIndex++;
            return contentIndex;
        }


        /// <summary>
        /// Resets a row to its default state: subject "period: className" and an empty body.
        /// </summary>
        private static void RemoveExtraContentFromRow(int r)
        {
            string currentSubject = dsReschedule.ApptsToReschedule[r].Subject;

            dsReschedule.ApptsToReschedule[r].Subject = PeriodNameFromSubject(currentSubject) + ": " + className;
            dsReschedule.ApptsToReschedule[r].Content = string.Empty;
        }


        private static string InstructionsStep3()
        {
            StringBuilder sb = new StringBuilder();

            sb.AppendLine("STEP 3");
            sb.AppendLine();
            sb.AppendLine("The grid now shows a preview of the changes ACal can make. The appointments that will be changed have a light blue background.");
            sb.AppendLine();
            sb.AppendLine("Content notes and anything added to the default subject line of the relevant appointments have been moved.");
            sb.AppendLine();
            sb.AppendLine("If you are happy with the Preview click the Save Changes To Outlook button and ACal will do just that.");
            sb.AppendLine();
            sb.AppendLine("Otherwise click the Cancel button and no changes will be made to the underlying Outlook appointments.");
            sb.AppendLine();
            sb.AppendLine("For more detailed instruction click the Help button,");

            return sb.ToString();
        }


        /// <summary>
        /// A row counts as having content when its body is not blank after trimming or its subject
        /// is not the default.
        /// </summary>
        internal static bool RowHasContent(int rowIndex)
        {
            if ((!String.IsNullOrEmpty(dsReschedule.ApptsToReschedule[rowIndex].Content.Trim()))
                    || (SubjectHasBeenExtended(rowIndex)))
            {
                return true;
            }
            return false;
        }


        private static bool SubjectHasBeenExtended(int rowIndex)
        {
            // The subject is compared after trimming, so trailing spaces alone do not count as an
            // extension.
            string currentSubject = dsReschedule.ApptsToReschedule[rowIndex].Subject.Trim();
            string defaultSubject = DefaultSubject(rowIndex);

            if (currentSubject == defaultSubject)
            {
                return false;
            }
            else
            {
                return true;
            }
        }


        /// <summary>
        /// The default is built from the row's own period name, so "P2: 7A quiz" has the default
        /// "P2: 7A" when className is "7A".
        /// </summary>
        private static string DefaultSubject(int rowIndex)
        {
            string subject = dsReschedule.ApptsToReschedule[rowIndex].Subject;

            string defaultSubject = PeriodNameFromSubject(subject) + ": " + className;
            return defaultSubject;
        }


        /// <summary>
        /// Returns the text before the first colon, "P2" for "P2: 7A", or an empty string when
        /// there is no colon.
        /// </summary>
        private static string PeriodNameFromSubject(string currentSubject)
        {
            if (currentSubject.Contains(":"))
                return currentSubject.Substring(0, currentSubject.IndexOf(':'));
            return string.Empty;
        }


        /// <summary>
        /// Takes the text before the first " 201", " 202" or " 203", tested in that order, and
        /// otherwise before " 20", so "7A" followed by a space and such a number gives "7A". A
        /// category with none of these gives an empty string.
        /// </summary>
        private static string ClassNameFromCategory(string category)
        {
            if (string.IsNullOrEmpty(category)) return string.Empty;
            string className = string.Empty;

            if (category.Contains(" 201"))
            {
                className = category.Substring(0, category.IndexOf(" 201"));
            }
            else if (category.Contains(" 202"))
            {
                className = category.Substring(0, category.IndexOf(" 202"));
            }
            else if (category.Contains(" 203"))
            {
                className = category.Substring(0, category.IndexOf(" 203"));
            }
            else if (category.Contains(" 20"))
            {
                className = category.Substring(0, category.IndexOf(" 20"));
            }

            return className;
        }


        /// <summary>
        /// Drops the period name and the two characters ": " after it, so "P1: 7A quiz" gives "7A
        /// quiz". Subjects without a colon are returned unchanged.
        /// </summary>
        private static string SubjectWithoutPeriodName(string subject)
        {
            if (subject.Contains(":"))
            {
                return subject.Substring(subject.IndexOf(":") + 2).Trim();
            }
            return subject;
        }


        /// <summary>
        /// Counts rows whose body is not empty; bodies holding only whitespace are counted too.
        /// </summary>
        private static int RowsWithContentCount()
        {
            int rowsWithContentCount = 0;
            foreach (ReScheduleDataset.ApptsToRescheduleRow row in dsReschedule.ApptsToReschedule)
            {
                if (!String.IsNullOrEmpty(row.Content))
                {
                    rowsWithContentCount++;
                }
            }
            return rowsWithContentCount;
        }


        /// <summary>
        /// Writes the preview back to Outlook. Each modified row is looked up by its EntryID in the
        /// current folder's store, given its new subject and body, and saved; unchanged rows are
        /// left alone.
        /// </summary>
        internal static void SaveChangesToOutlook()
        {
            Outlook.NameSpace nsMAPI = Info.OutlookApplication.GetNamespace("MAPI");

            Outlook.AppointmentItem aptToBeChanged = null;

            // This ensures that only modified rows receive a message

            // - by testing the row state.

            for (int i = 0; i < dsReschedule.ApptsToReschedule.Count; i++)
            {
                if (dsReschedule.ApptsToReschedule[i].RowState == DataRowState.Modified)
                {
                    // The store ID comes from the current folder, the same folder the search scope
                    // was taken from.
                    aptToBeChanged = nsMAPI.GetItemFromID(dsReschedule.ApptsToReschedule[i].EntryID, OLUtils.CurrentFolder.StoreID) as Outlook.AppointmentItem;

                    aptToBeChanged.Subject = dsReschedule.ApptsToReschedule[i].Subject;
                    aptToBeChanged.Body = dsReschedule.ApptsToReschedule[i].Content;

                    aptToBeChanged.Save();

                }
            }
            if (aptToBeChanged != null) ComObjects.ReleaseComObject(aptToBeChanged);
            if (nsMAPI != null) ComObjects.ReleaseComObject(nsMAPI);
        }
    }
}
