/*
 * Covers the wizard steps of the multiple-calendar manager form that bring timetable data in and
 * prepare it for deployment: building timetable rows from XML readers or from a
 * one-line-per-person CSV, importing a folder of Nova-T "TBTR" XML files, pairing imported session
 * names with ACal sessions, setting category and year-group colours, and choosing and connecting a
 * deployment method. All steps share MMCDataset: its first TimetableMappings row holds the field
 * mappings, file name and session-match flag, and its first TaskSettings row holds the import
 * source, timetable mode and deployment method. Flags on ACalRef carry session-matching state
 * between visits to the matching step. Most steps end by showing their wizard panel and setting
 * currentWebPage so help follows the current step.
 */
#region

using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using Microsoft.Exchange.WebServices.Data;
using Syncfusion.Windows.Forms.Tools;

using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Forms;
using CyviTia.ACalWinFormLib.Logic;
using System.Text;
using static System.Net.WebRequestMethods;
using static CyviTia.ACalWinFormLib.Data.ACalData;
using CyviTia.AddinUtils;
using Microsoft.Win32;
using System.Linq;

#endregion

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
#region

        /// <summary>
        /// Copies the current XML value into the row field whose mapped name equals
        /// xmlParser.elementName, compared without trimming. The row is created lazily, only when a
        /// mapped name first matches, so a null input stays null if nothing matches. If two
        /// mappings share a name, every matching field receives the value. The row is created
        /// detached from the Timetable table; the caller gets it back and decides when it is added.
        /// </summary>
        private ACalMcmDataset.TimetableRow AddDetailsFromReaderToNewTTrowUsingElementName(XmlTextReader reader,
ACalMcmDataset.TimetableRow newTTrow)
        {
            if (xmlParser.elementName == MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName)
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Session = reader.Value;
            }

            if (xmlParser.elementName == MMCDataset.TimetableMappings[0].FieldMappedToSubject)
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Subject = reader.Value;
            }

            if (xmlParser.elementName == MMCDataset.TimetableMappings[0].FieldMappedToLocation)
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Location = reader.Value.ToString();
            }

            if (xmlParser.elementName == MMCDataset.TimetableMappings[0].FieldMappedtoTeacher)
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Teacher = reader.Value.ToString();
            }

            return newTTrow;
        }
        /// <summary>
        /// Same field assignment as the element-name variant, but keyed on reader.Name and with
        /// each mapped field name trimmed, so a mapping saved with stray spaces such as " Subject "
        /// still matches an element named Subject.
        /// </summary>
        private ACalMcmDataset.TimetableRow AddDetailsFromReaderToNewTTrow(XmlTextReader reader,
            ACalMcmDataset.TimetableRow newTTrow)
        {
            if (reader.Name == MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName.Trim())
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Session = reader.Value;
            }

            if (reader.Name == MMCDataset.TimetableMappings[0].FieldMappedToSubject.Trim())
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Subject = reader.Value;
            }

            if (reader.Name == MMCDataset.TimetableMappings[0].FieldMappedToLocation.Trim())
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Location = reader.Value.ToString();
            }

            if (reader.Name == MMCDataset.TimetableMappings[0].FieldMappedtoTeacher.Trim())
            {
                if (newTTrow == null)
                {
                    newTTrow = MMCDataset.Timetable.NewTimetableRow();
                }

                newTTrow.Teacher = reader.Value.ToString();
            }

            return newTTrow;
        }

        /// <summary>
        /// Each flag starts true and is cleared only when its mapping is exactly the empty string;
        /// a mapping made only of spaces still counts as mapped.
        /// </summary>
        private void CheckWhichTimetableFieldsAreMapped(out bool blnSearchFofFullSessionName,
            out bool blnSearchForSubject, out bool blnSearchforLocation, out bool blnSearchforTeacher)
        {
            blnSearchFofFullSessionName = true;
            if (MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName == string.Empty)
            {
                blnSearchFofFullSessionName = false;
            }

            blnSearchForSubject = true;
            if (MMCDataset.TimetableMappings[0].FieldMappedToSubject == string.Empty)
            {
                blnSearchForSubject = false;
            }

            blnSearchforLocation = true;
            if (MMCDataset.TimetableMappings[0].FieldMappedToLocation == string.Empty)
            {
                blnSearchforLocation = false;
            }

            blnSearchforTeacher = true;
            if (MMCDataset.TimetableMappings[0].FieldMappedtoTeacher == string.Empty)
            {
                blnSearchforTeacher = false;
            }
        }
        /// <summary>
        /// The header line supplies the session names, one per column. Every later line is one
        /// staff member: the staff code column becomes Teacher, and each column from
        /// IndexOfFirstSessionColumn up to the header's column count becomes one new timetable row
        /// marked "Create". Lines and cells are split on plain commas and spaces.
        /// </summary>
        internal void ImportTimetableFromOneLinePerPersonCSV()
        {
            int staffCodeColumn = MMCDataset.TimetableMappings[0].IndexOfStaffCodeColumn;
            int firstSessionColumn = MMCDataset.TimetableMappings[0].IndexOfFirstSessionColumn;

            StreamReader reader = new StreamReader(MMCDataset.TimetableMappings[0].FileName);
            // The header's length sets how many columns are read from every data line, so data
            // lines are indexed against the header's column count.
            string[] columns = reader.ReadLine().Split(new char[] { ',' });
            int totalColumns = columns.Length;
            string row = string.Empty;
            while ((row = reader.ReadLine()) != null)
            {
                string[] fields = row.Split(new char[] { ',' });
                string staffCode = fields[staffCodeColumn];
                for (int session = firstSessionColumn; session < totalColumns; session++)
                {
                    // A cell such as "(9X) Ma [R12]" splits on spaces into three parts: the first
                    // gives Subject "9X" and the third gives Location "R12"; the second part is
                    // not used.
                    string[] cellParts = fields[session].Split(new char[] { ' ' });

                    ACalMcmDataset.TimetableRow trow = MMCDataset.Timetable.NewTimetableRow();
                    trow.Session = columns[session];
                    trow.Teacher = staffCode;
                    trow.Subject = Utils.StringWithControlCharsRemoved(TrimmedCellPart(cellParts[0]));
                    // Cells with fewer than three parts leave Location unset, so only Subject and
                    // the session/teacher values are filled.
                    if (cellParts.Length > 2)
                    {
                        trow.Location = TrimmedCellPart(cellParts[2]);
                    }
                    trow.UpdateAction = "Create";
                    MMCDataset.Timetable.AddTimetableRow(trow);
                }
            }
        }

        /// <summary>
        /// Strips the bracket, parenthesis, dollar and hash characters anywhere in the text, then
        /// trims, so "[R12] " becomes "R12".
        /// </summary>
        private string TrimmedCellPart(string cellPart)
        {
            cellPart = cellPart.Replace("[", "");
            cellPart = cellPart.Replace("]", "");
            cellPart = cellPart.Replace("(", "");
            cellPart = cellPart.Replace(")", "");
            cellPart = cellPart.Replace("$", "");
            cellPart = cellPart.Replace("#", "");
            return cellPart.Trim();
        }

        /// <summary>
        /// Asks for confirmation first; on Cancel nothing is imported. Otherwise the chosen file is
        /// imported, then every other TBTR file in the same folder.
        /// </summary>
        private void ImportNovaTBTRfiles(string filePath)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("The file you have selected seems to be a Nova-T timetable export file.");
            sb.AppendLine("There are normally a number of these.");
            sb.AppendLine();
            sb.AppendLine("Academic Calendar will import all of them.");
            DialogResult result = MessageBox.Show(sb.ToString(), "This is a Nova-T file", MessageBoxButtons.OKCancel);
            if (result != DialogResult.OK)
            {
                return;
            }
            ImportTTDataFromXML(filePath, true);
            ImportTheRestOfNovaTBTRfiles();
        }
        /// <summary>
        /// Imports every "TBTR*.xml" file in the folder of the last data file that is not yet
        /// listed in TimetableFiles, recording each one after it is imported so it is not read
        /// twice. Any exception goes to ErrorHandler and ends the loop, so files after the failing
        /// one are skipped.
        /// </summary>
        private void ImportTheRestOfNovaTBTRfiles()
        {
            try
            {
                // With an empty list, the first file, already imported by the caller, is recorded
                // here so the folder scan below does not import it again.
                if (MMCDataset.TimetableFiles.Count == 0)
                {
                    string selectedFileName = Path.GetFileName(MMCDataset.TimetableMappings[0].FileName);
                    AddFileNameToListOfDataFilesImported(selectedFileName);
                }
                // Falls back to the mapped file name so the folder to scan is known even when no
                // earlier data file location was kept.
                if (String.IsNullOrEmpty(lastDataFileLocation))
                {
                    lastDataFileLocation = MMCDataset.TimetableMappings[0].FileName;
                }
                string[] FilePaths = Directory.GetFiles(Path.GetDirectoryName(lastDataFileLocation), "*.xml");
                for (int i = 0; i < FilePaths.Length; i++)
                {
                    string fileName = Path.GetFileName(FilePaths[i]);
                    // StartsWith here is case-sensitive, so a file named "tbtr01.xml" is not
                    // picked up.
                    if (fileName.StartsWith("TBTR"))
                    {
                        // The view is sorted on FileName because DataView.Find searches the sort
                        // key; it returns -1 when the name is not listed yet.
                        DataView dv = new DataView(MMCDataset.TimetableFiles, "", "FileName", DataViewRowState.CurrentRows);
                        int rowFound = dv.Find(fileName);
                        if (rowFound == -1)
                        {
                            ImportTTDataFromXML(FilePaths[i], false);
                            AddFileNameToListOfDataFilesImported(fileName);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                ErrorHandler.Handle(e, "", "");
            }
        }

        /// <summary>
        /// Each call appends a new row marked Imported; nothing checks for an existing row with the
        /// same name, so callers do that check first.
        /// </summary>
        private void AddFileNameToListOfDataFilesImported(string fileName)
        {
            ACalMcmDataset.TimetableFilesRow ttFilesRow = MMCDataset.TimetableFiles.NewTimetableFilesRow();
            ttFilesRow.FileName = fileName;
            ttFilesRow.Imported = true;
            MMCDataset.TimetableFiles.AddTimetableFilesRow(ttFilesRow);
        }

        /// <summary>
        /// A reload of the ACal session list is forced only when the last check reported a mismatch
        /// and sessions have since been changed; both flags are reset first so the next visit does
        /// not reload again unless they change once more.
        /// </summary>
        private void MatchSessions()
        {
            if (!ACalRef.ImportedSessionsMatch && ACalRef.SessionsHaveBeenChanged)
            {
                ACalRef.ImportedSessionsMatch = true;
                ACalRef.SessionsHaveBeenChanged = false;
                MatchImportedSessionNamesWithACalSessionNames(true);
            }
            else
            {
                MatchImportedSessionNamesWithACalSessionNames(false);
            }
        }

        /// <summary>
        /// Builds the imported session list, loads the ACal timetable sessions (reloading them when
        /// asked) and binds the list as the choices of the imported-session drop-down column.
        /// Pairings already stored are left alone; only when the first ACal session has none are
        /// sessions paired by position. The pairing is saved before returning.
        /// </summary>
        private void MatchImportedSessionNamesWithACalSessionNames(bool reload)
        {
            ArrayList importedSessionsArrayList = new ArrayList();
            CreatedSortedListOfImportedSessions(importedSessionsArrayList);
            int importedSessionCount = importedSessionsArrayList.Count;

            aCalTimetable.ReadTimetableFromXMLOrPopulateEmptyTimetable(ACalTimetable.TimetableType.SchoolTimetableSessions, true, reload);
            int acalSessionCount = aCalTimetable.TimetableSessions.Count;

            importedSessionNameColumn.DataSource = importedSessionsArrayList;

            // Reading index 0 needs at least one ACal session to be present.
            if (aCalTimetable.TimetableSessions[0].IsImportedTTSessionNull()) //There are no matches yet so match in order
            {
                // Example: 6 ACal sessions and 5 imported names plus the appended "none" give 6
                // entries, so all 6 are paired and the sixth ACal session gets "none". With 8 ACal
                // sessions only the first 6 are paired.
                int smallerCount = LesserOfTwoCounters(acalSessionCount, importedSessionCount);
                for (int i = 0; i < smallerCount; i++)
                {
                    aCalTimetable.TimetableSessions[i].ImportedTTSession = importedSessionsArrayList[i].ToString();
                }
            }
            ShowWizardPanel(panMapSessionTimes);
            SetWizardTextAndHeight();
            currentWebPage = ACalHelp.ACalWebPage.MmcMatchingSessions;
            aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.SchoolTimetableSessions);
        }

        /// <summary>
        /// Returns the smaller count; when both are equal the imported count is returned, which is
        /// the same value.
        /// </summary>
        private int LesserOfTwoCounters(int acalSessionCount, int importedSessionCount)
        {
            if (acalSessionCount < importedSessionCount)
            {
                return acalSessionCount;
            }
            else
            {
                return importedSessionCount;
            }
        }

        /// <summary>
        /// The imported count includes the trailing "none" entry, so the counts match when ACal has
        /// exactly one session fewer; e.g. 5 ACal sessions and 6 entries count as a match.
        /// </summary>
        private void NotifyUserOfResultOfSessionMatching(int importedSessionCount, int acalSessionCount)
        {
            if (acalSessionCount == importedSessionCount - 1)
            {
                // Runs before the match notice because that notice reads
                // AcalSessionsHaveBeenMatchedToImportedSessions, which would fail if the column
                // held DBNull.
                CatchDBNullInACalSessionsHaveBeenMatchedToImportedSessions();
                NotifyUserThatSessionsMatch();
            }
            else
            {
                NotifyUserThatSessionsDoNotMatch(importedSessionCount, acalSessionCount);
            }
        }

        /// <summary>
        /// Reports both counts, subtracting the "none" entry from the imported count, and suggests
        /// which Timetabled tick boxes to change depending on which side has more sessions. Setting
        /// ImportedSessionsMatch to false lets MatchSessions force a reload once sessions have been
        /// changed.
        /// </summary>
        private static void NotifyUserThatSessionsDoNotMatch(int importedSessionCount, int acalSessionCount)
        {
            StringBuilder sb = new StringBuilder();
            int num = importedSessionCount - 1;
            sb.Append("There are " + acalSessionCount.ToString() + " sessions defined in your Academic Calendar Data ");
            sb.AppendLine("but " + num.ToString() + " sessions referred to in the imported data. ");
            sb.AppendLine();
            if (acalSessionCount > num)
            {
                sb.AppendLine("The most likely explanation is that registration periods are included in the Academic Calendar data but not the imported timetable data.");
                sb.AppendLine();
                sb.AppendLine("To fix this leave this wizard and go to the Sessions tab of the SetupData form and ensure that the Timetabled tick boxes for the relevant periods are NOT ticked, then restart this wizard.");
            }
            else
            {
                sb.AppendLine("The most likely explanation is that registration periods are not included in the Academic Calendar data but are in the imported timetable data.");
                sb.AppendLine();
                sb.AppendLine("To fix this leave this wizard and go to the Sessions tab of the SetupData form and ensure that the Timetabled tick boxes for the relevant periods ARE ticked, then restart this wizard.");
                sb.AppendLine();
                sb.Append("NB The entries in the right-hand drop downs may not match if the right number of sessions if showing in the ACal session times.");
                sb.AppendLine("Ignore them until the session times match.");
            }
            MessageBox.Show(sb.ToString(), "Sessions do not match");
            ACalRef.ImportedSessionsMatch = false;
        }

        private static void NotifyUserThatSessionsMatch()
        {
            // The notice is shown only once, because the flag set afterwards is stored in the
            // mappings row; later matches just set ImportedSessionsMatch.
            if (!MMCDataset.TimetableMappings[0].AcalSessionsHaveBeenMatchedToImportedSessions)
            {
                StringBuilder sb = new StringBuilder();
                sb.Append("The number of timetabled sessions defined in Academic Calendar matches the number ");
                sb.AppendLine("of sessions in the imported timetable file.");
                sb.AppendLine();
                sb.AppendLine("Check that they have been matched correctly.");
                MessageBox.Show(sb.ToString(), "Sessions match");
                MMCDataset.TimetableMappings[0].AcalSessionsHaveBeenMatchedToImportedSessions = true;
            }
            ACalRef.ImportedSessionsMatch = true;
        }

        /// <summary>
        /// Shows a wait cursor while the dataset adds any staff found in timetable data to the
        /// staff table and marks those with timetable updates; the select-all box then mirrors
        /// whether every staff member is already selected.
        /// </summary>
        private void ShowAndSelectStaffWithTTDetails()
        {
            this.Cursor = Cursors.WaitCursor;
            MMCDataset.EnsureAllStaffWithTimetableDetailsAreInStaffTable();
            MMCDataset.MarkStaffThatHaveTimetableUpdates();
            SetStaffGridColumns(true, true);
            chkSelectAll.Checked = AllStaffAreSelected();
            panStaffDataTop.Visible = true;
            currentWebPage = ACalHelp.ACalWebPage.MmcSelectStaffWithTT;
            ShowWizardPanel(panShowStaffTable);
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// A typed DataSet property throws when its column holds DBNull. Reading it and catching
        /// the exception turns a missing value into false, so later reads and writes work.
        /// </summary>
        private void CatchDBNullInACalSessionsHaveBeenMatchedToImportedSessions()
        {
            try
            {
                bool tester = MMCDataset.TimetableMappings[0].AcalSessionsHaveBeenMatchedToImportedSessions;
            }
            catch (Exception)
            {
                MMCDataset.TimetableMappings[0].AcalSessionsHaveBeenMatchedToImportedSessions = false;
            }
        }

        /// <summary>
        /// Collects each distinct session name in the order rows appear in the Timetable table.
        /// Names are sorted alphabetically unless ImportFrom is "SIMS" or "Other", where file order
        /// is kept. "none" is added after any sort, so it is always the last choice in the
        /// drop-down and the last entry counted.
        /// </summary>
        private void CreatedSortedListOfImportedSessions(ArrayList importedSessionsArrayList)
        {
            string session = String.Empty;
            foreach (ACalMcmDataset.TimetableRow tRow in MMCDataset.Timetable)
            {
                session = tRow.Session;
                if (!importedSessionsArrayList.Contains(session))
                {
                    importedSessionsArrayList.Add(tRow.Session);
                }
            }
            string importFrom = MMCDataset.TaskSettings[0].ImportFrom;
            if (importFrom != "SIMS" && importFrom != "Other")
            {
                importedSessionsArrayList.Sort();
            }
            importedSessionsArrayList.Add("none");
        }

#endregion

        /// <summary>
        /// An attached DataError handler stops the grid showing its default error dialog; errors in
        /// this grid are ignored.
        /// </summary>
        private void timetableSessionsDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }
        /// <summary>
        /// Prepares the colour step: the dataset builds the common categories, both grids get their
        /// event handlers and colour choices from the Outlook colour list, and the year-group grid
        /// is shown only for individual timetables. Errors go to ErrorHandler, but the step text
        /// and panel are still shown afterwards.
        /// </summary>
        private void SetCategoryColours()
        {
            try
            {
                MMCDataset.CreateCommonCategories();

                // The binding source is pointed at the whole dataset before the handlers are
                // attached and then narrowed to the CommonCategories table.
                timetableCategoriesBindingSource.DataSource = MMCDataset;
                categoriesDataGridView.DataBindingComplete += new DataGridViewBindingCompleteEventHandler(CategoriesDataGridView_DataBindingComplete);
                categoriesDataGridView.CellValueChanged += new DataGridViewCellEventHandler(CategoriesDataGridView_CellValueChanged);
                categoriesDataGridView.CellFormatting += new DataGridViewCellFormattingEventHandler(CategoriesDataGridView_CellFormatting);
                categoriesDataGridView.DataError += CategoriesDataGridView_DataError;
                categoriesDataGridView.CurrentCellDirtyStateChanged += CategoriesDataGridView_CurrentCellDirtyStateChanged;
                timetableCategoriesBindingSource.DataSource = MMCDataset.CommonCategories;
                categoryColourComboBoxColumn.Items.Clear();
                categoryColourComboBoxColumn.Items.AddRange(ACalCategories.OutlookCategoriesColoursList().ToArray());

                categoryNameTextBoxColumn.DefaultCellStyle.BackColor = Color.White;
                
                if (MMCDataset.TaskSettings[0].IndividualTimetables)
                {
                    yearGroupColoursBindingSource.DataSource = MMCDataset;
                    yearGroupColoursDataGridView.Visible = true;
                    yearGroupColoursDataGridView.DataBindingComplete += new DataGridViewBindingCompleteEventHandler(YearGroupColoursDataGridView_DataBindingComplete);
                    yearGroupColoursDataGridView.CellValueChanged += new DataGridViewCellEventHandler(YearGroupColoursDataGridView_CellValueChanged);
                    yearGroupColoursDataGridView.CellFormatting += new DataGridViewCellFormattingEventHandler(YearGroupColoursDataGridView_CellFormatting);
                    yearGroupColoursDataGridView.DataError += YearGroupColoursDataGridView_DataError;
                    yearGroupColoursDataGridView.CurrentCellDirtyStateChanged += YearGroupColoursDataGridView_CurrentCellDirtyStateChanged;
                    yearGroupColoursBindingSource.DataSource = MMCDataset.YearGroupColours;
                    yearColourNameComboBoxColumn.Items.Clear();
                    yearColourNameComboBoxColumn.Items.AddRange(ACalCategories.OutlookCategoriesColoursList().ToArray());
                }
                else
                {
                    yearGroupColoursDataGridView.Visible = false;
                }
            }
            catch (Exception e)
            {
                ErrorHandler.Handle(e, "", "");
            }
            SetCategoryColoursSetText();
            ShowWizardPanel(panColourChoices);
            currentWebPage = ACalHelp.ACalWebPage.MmcSetCategoryColours;
        }

        /// <summary>
        /// Committing as soon as the cell becomes dirty makes a combo box choice take effect at
        /// once, so CellValueChanged fires and the refresh recolours the row's name cell.
        /// </summary>
        private void YearGroupColoursDataGridView_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (yearGroupColoursDataGridView.IsCurrentCellDirty)
            {
                yearGroupColoursDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>
        /// Builds the step's instructions, adding the year-group explanation only for individual
        /// timetables; panTopHeight of 250 sets the height of the top instruction area.
        /// </summary>
        private void SetCategoryColoursSetText()
        {
            lblWizardStepTitle.Text = "Setting up colour-coding";
            StringBuilder sb = new StringBuilder();
            sb.Length = 0;
            sb.Append("You can set the colour-coding of the categories that cover appointments that will be made for all staff. ");
            sb.AppendLine("They are listed in the grid below. The colours are those previously selected but you can change them. ");
            sb.AppendLine();
            if (MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                sb.Append("The categories in the left hand grid do not include any for timetable entries. ");
                sb.Append("It is not practical to take complete control of the colour-coding these ");
                sb.AppendLine("as this would have to be done separately for each member of staff.");
                sb.AppendLine();
                sb.Append("However, you can set some general rules to colour-code timetable appointments on the basis of the ");
                sb.Append("first characters in the appointment subject, which is usually a class name. ");
                sb.Append("The most obvious use for this is to set colours for the year groups since the subject line of most timetable appointments starts with the year group of the teaching group concerned. ");
                sb.AppendLine("You can add colours for entries that do not start with a year group number but with some other recognizable sequence, such as PPA or SLT ");
                sb.AppendLine();
            }
            lblWizardInstructions.Text = sb.ToString();
            panTopHeight = 250;
        }

        /// <summary>
        /// Attached only so the grid does not show its default error dialog; data errors in the
        /// categories grid are ignored.
        /// </summary>
        private void CategoriesDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }

        /// <summary>
        /// Colours each category name cell with the colour chosen in the same row's colour column
        /// and picks a contrasting text colour. The literal value "None", including its quote
        /// marks, or an empty value leaves the cell white. Exceptions, for example from a null
        /// colour value, are swallowed so painting continues.
        /// </summary>
        private void CategoriesDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.ColumnIndex == categoryNameTextBoxColumn.Index)
            {
                string name = String.Empty;
                try
                {
                    name = categoriesDataGridView[categoryColourComboBoxColumn.Index, e.RowIndex].Value.ToString();
                    if (name != "\"None\"" && !String.IsNullOrEmpty(name))
                    {
                        Color c = ACalCategories.ColorFromName(name);
                        e.CellStyle.BackColor = c;
                        e.CellStyle.ForeColor = ACalUtils.ContrastingColor(c);
                    }
                    else
                    {
                        e.CellStyle.BackColor = Color.White;
                    }
                }
                catch (Exception)
                {
                    //Errors when multiple calendars are being used.  
                    //But doesn't seem to cause a problem.
                }
            }
        }

        /// <summary>
        /// Repainting after a value change makes CellFormatting run again, so the name cell shows
        /// the newly chosen colour.
        /// </summary>
        private void CategoriesDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            categoriesDataGridView.Refresh();
        }

        /// <summary>
        /// Clears the automatic first-row selection after binding so the highlight does not hide
        /// that row's colour.
        /// </summary>
        private void CategoriesDataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            categoriesDataGridView.ClearSelection();
        }

        /// <summary>
        /// Commits combo box edits straight away so CellValueChanged, and with it the recolouring,
        /// happens without the user leaving the cell.
        /// </summary>
        private void CategoriesDataGridView_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (categoriesDataGridView.IsCurrentCellDirty)
            {
                categoriesDataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>
        /// Attached only to stop the default error dialog for the year-group grid.
        /// </summary>
        private void YearGroupColoursDataGridView_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }

        /// <summary>
        /// Same colouring as the category grid, applied to the year name column from the row's
        /// colour name. The new-row placeholder is skipped because it has no colour value yet.
        /// Unlike the category grid there is no white fallback for "None", and exceptions are
        /// swallowed.
        /// </summary>
        private void YearGroupColoursDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            try
            {
                if (e.RowIndex == yearGroupColoursDataGridView.NewRowIndex)
                {
                    return;
                }
                if (e.ColumnIndex == yearNameTextBoxColumn.Index)
                {
                    string name = yearGroupColoursDataGridView[yearColourNameComboBoxColumn.Index, e.RowIndex].Value.ToString();
                    if (name != "\"None\"")
                    {
                        Color c = ACalCategories.ColorFromName(name);
                        e.CellStyle.BackColor = c;
                        e.CellStyle.ForeColor = ACalUtils.ContrastingColor(c);
                    }
                }
            }
            catch (Exception)
            {
                //Errors when multiple calendars are being used.  
                //But doesn't seem to cause a problem.
            }
        }

        /// <summary>
        /// Repaints so CellFormatting recolours the row after its colour changes.
        /// </summary>
        private void YearGroupColoursDataGridView_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            yearGroupColoursDataGridView.Refresh();
        }

        /// <summary>
        /// Clears the selection left by binding so no row starts highlighted.
        /// </summary>
        private void YearGroupColoursDataGridView_DataBindingComplete(object sender, DataGridViewBindingCompleteEventArgs e)
        {
            yearGroupColoursDataGridView.ClearSelection();
        }

        /// <summary>
        /// Saves the dataset, swaps the import options for the deployment options and checks the
        /// radio button matching the stored DeploymentMethod. Any stored value other than the email
        /// and Office365 strings selects Exchange. The duplicate check box is shown only for
        /// Office365.
        /// </summary>
        private void SelectDeploymentMethod()
        {
            MMCDataset.SaveACalManagerDataset();
            grpImportOptions.Visible = false;
            grpDeploymentOptions.Visible = true;
            SelectDeploymentMethodSetText();
            currentWebPage = ACalHelp.ACalWebPage.MccSetDeploymentMethod;
            try
            {
                if (MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy via email")
                {
                    optDeployByEmail.Checked = true;
                    chkCheckForDuplicates2.Visible = false;
                }
                else if (MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Office365")
                {
                    optDeployToOffice365.Checked = true;
                    if (EWS.IsConnected)
                    {
                        // The caption notes an existing connection, which ConnectToOffice365
                        // reuses instead of connecting again.
                        optDeployToOffice365.Text = "Deploy to Office365 (connected)";
                    }
                    chkCheckForDuplicates2.Visible = true;
                }
                else
                {
                    optExchange.Checked = true;
                    chkCheckForDuplicates2.Visible = false;
                }
            }
            catch (Exception e)
            {
                Log.Error(e);
            }
            // The handlers are attached after the initial Checked state is set, so restoring the
            // stored choice does not fire them. One handler serves all three buttons.
            optExchange.CheckedChanged += OptExchange_CheckedChanged;
            optDeployToOffice365.CheckedChanged += OptExchange_CheckedChanged;
            optDeployByEmail.CheckedChanged += OptExchange_CheckedChanged;
            ShowWizardPanel(panDeploymentMethod);
        }

        /// <summary>
        /// Fires for both the button being cleared and the one being checked; only the checked one
        /// writes its string. The strings written are the same ones SelectDeploymentMethod reads,
        /// and "Deploy to Exchange" falls to that method's final branch.
        /// </summary>
        private void OptExchange_CheckedChanged(object sender, EventArgs e)
        {
            if (optDeployByEmail.Checked)
            {
                MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy via email";
                chkCheckForDuplicates2.Visible = false;
            }
            if (optDeployToOffice365.Checked)
            {
                MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy to Office365";
                chkCheckForDuplicates2.Visible = true;
            }
            if (optExchange.Checked)
            {
                MMCDataset.TaskSettings[0].DeploymentMethod = "Deploy to Exchange";
                chkCheckForDuplicates2.Visible = false;
            }
        }

        /// <summary>
        /// Sets the step title and the text describing the two deployment routes; panTopHeight of
        /// 250 sizes the instruction area.
        /// </summary>
        private void SelectDeploymentMethodSetText()
        {
            lblWizardStepTitle.Text = "Select deployment method";
            StringBuilder sb = new StringBuilder();
            sb.Length = 0;
            sb.AppendLine("There are two different ways to use the data you have defined to create appointments in the calendars of many staff. ");
            sb.AppendLine();
            sb.Append("1. ACal can send the data to staff by email. This requires that the staff have Academic Calendar (ACal) on their own machines ");
            sb.AppendLine("as it is their copy of ACal that recognises the incoming email, extracts the data and creates the appointments using their copy of Outlook. ");
            sb.AppendLine();
            sb.Append("2. ACal can create the appointments directly onto the Exchange Server (including Office 365).");
            sb.Append("This can take a lot longer as a single copy of ACal must make all the appointments for every member of staff for the whole year. This can run to thousands. ");
            sb.AppendLine("However, this method has the advantage that other staff do not need ACal on their machines, or the desktop version of Outlook. ");
            lblWizardInstructions.Text = sb.ToString();
            panTopHeight = 250;
        }

        /// <summary>
        /// Only sets the email flag and relabels Next; the emails are prepared when the user clicks
        /// it.
        /// </summary>
        private void DeployByEmail()
        {
            ACalRef.DataIsToBeSentByEmail = true;
            panTopHeight = 250;
            ShowWizardPanel(panBlank);
            btnNext.Text = "Prepare emails";
        }

        /// <summary>
        /// Async void so the form stays responsive while OAuth sign-in runs. Buttons are disabled
        /// first so the wizard cannot move during the wait. Pending grid edits are ended before the
        /// timetable is saved so the last edit is included. Sign-in is attempted only when not
        /// already connected; on success the current wizard step is processed again.
        /// </summary>
        private async void ConnectToOffice365()
        {
            SetWizardTextAndHeight();
            DisableNextAndBackButtons();
            ShowWizardPanel(panBlank);
            timetableSessionsDataGridView.EndEdit();
            timetableSessionsBindingSource1.EndEdit();
            OpenACalTimetableIfNecessaryOrSave();
            if (!EWS.IsConnected)
            {
                await EWS.ConnectToOffice365UsingOAuthAsync();
            }
            if (EWS.IsConnected)
            {
                ProcessCurrentWizardStep();
            }
            // On a connection failure the buttons are re-enabled and Next becomes the exit
            // caption, with the error text shown so the user can go back and retry or pick another
            // method.
            if (EWS.ExceptionConnectingToOffice365)
            {
                EnableNextAndBackButtons();
                btnNext.Text = strExit;
                StringBuilder sb = new StringBuilder();
                sb.AppendLine("There was a problem connecting to Office 365");
                sb.AppendLine();
                sb.AppendLine(EWS.ConnectionErrorMessage);
                sb.AppendLine();
                sb.AppendLine("Click Back to try again or select a different deploymeny method.");
                lblWizardInstructions.Text = sb.ToString();
            }
        }


        /// <summary>
        /// Ends pending grid edits before saving the timetable, then shows the Exchange log-in
        /// panel with the user's SMTP address filled in and focus on the password.
        /// </summary>
        private void Exchange_ShowLogInForConnecting()
        {
            timetableSessionsDataGridView.EndEdit();
            timetableSessionsBindingSource1.EndEdit();
            OpenACalTimetableIfNecessaryOrSave();
            ShowWizardPanel(panConnectToExchange);
            panLogIn.Visible = true;
            txtEmail.Text = Info.UsersSMTPAddress;
            txtPassword.Focus();
            lblResponse.Text = string.Empty;
            lblResponse.BackColor = Color.White;
            // Coming back to this step keeps whatever service URL is in the box and hides the
            // duplicate-check controls. Moving forward fills in the saved Exchange URL only when
            // one is stored.
            if (direction == Direction.Back)
            {
                lblResponse.Text = "You can change the log-in details and click Next to try to connect again.";
                lblResponse.BackColor = Color.LightYellow;
                chkCheckForDuplicates.Visible = false;
                lblExplanationOfCheckForDuplicates.Visible = false;
            }
            else if (!String.IsNullOrEmpty(MMCDataset.TaskSettings[0].ExchangeURL))
            {
                txtServiceURI.Text = MMCDataset.TaskSettings[0].ExchangeURL;
            }
            currentWebPage = (ACalHelp.ACalWebPage.MmcConnectToExchange);
        }
    }
}
