/*
 * Runs the timetable steps of the calendar wizard. It offers the headings of a timetable file, or
 * the checked fields in treeView1, as mapping choices, records what the user picks, imports the
 * timetable rows and shows them for review. Every step reads or writes the first row of
 * ACalData.MMCDataset.TimetableMappings, so that row must exist before a mapping handler or
 * importer runs. timetableImportLayout decides whether a pick is stored as a column name or
 * resolved through treeView1 into a label. When a new calendar is created, ImportTimetable imports
 * the rows and then matches sessions; in update mode ImportTimetableData puts the new rows in
 * Timetable2 and marks the differences before saving.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Services;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Linq;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using static CyviTia.ACalWinFormLib.Logic.ACalHelp;
using Syncfusion.Windows.Forms.Tools;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
        #region New methods

        #region Event handlers

        /// <summary>
        /// Keeps the selected index as the position of the first session column in the file. This
        /// works because AddColumnNamesFromImportedTimetableToMapTimetableDataCombos adds one item
        /// per header column in file order, so item 3 is column 3 when the box started empty. A
        /// cleared selection stores -1.
        /// </summary>
        private void cmbFirstTTSession_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Needs a row in TimetableMappings; with none, indexing row 0 throws.
            ACalData.MMCDataset.TimetableMappings[0].IndexOfFirstSessionColumn = cmbFirstTTSession.SelectedIndex;
        }

        #endregion

        #region Display methods

        /// <summary>
        /// Only switches the wizard to the mapping panel; unlike MapTimetableDataHeadings it fills
        /// no boxes first.
        /// </summary>
        private void ShowInstructionsForIdentifyingTimetableDataHeadings()
        {
            ShowWizardPanel(this.panMapTimetableLinks);

        }

        /// <summary>
        /// Rebuilds the four field-mapping boxes from the checked fields in treeView1 for layouts
        /// other than one line per lesson. Clearing first keeps headings from an earlier load from
        /// piling up; cmbStaffCode and cmbFirstTTSession are not touched.
        /// </summary>
        private void LoadCheckedItemsFromTreeViewToTimetableDropDowns()
        {
            this.fieldMappedToLocationComboBox.Items.Clear();
            this.fieldMappedToSubjectComboBox.Items.Clear();
            this.fieldMappedtoTeacherComboBox.Items.Clear();
            this.fieldMappedToFullSessionNameComboBox.Items.Clear();
            AddCheckedNodeItemsToTimetableMappingComboBoxes(this.treeView1.Nodes);
        }


        /// <summary>
        /// Reads only the first two lines of the stored file: the first gives the headings offered
        /// in all six boxes, and the second supplies a label for any empty heading. If the file
        /// does not exist nothing changes. Any read or split failure, such as an empty file whose
        /// first ReadLine gives null, goes to ErrorHandler and leaves the boxes partly filled.
        /// </summary>
        private void AddColumnNamesFromImportedTimetableToMapTimetableDataCombos()
        {
            if (File.Exists(ACalData.MMCDataset.TimetableMappings[0].FileName))
            {
                // Text file with one line per lesson so will be one column in the timetable for each field of data
                string colNames = string.Empty;
                string firstRowData = string.Empty;
                try
                {
                    // Only the four field-mapping boxes are cleared; cmbStaffCode and
                    // cmbFirstTTSession keep whatever items they already hold before the loop adds
                    // the headings.
                    this.fieldMappedToFullSessionNameComboBox.Items.Clear();
                    this.fieldMappedToLocationComboBox.Items.Clear();
                    this.fieldMappedToSubjectComboBox.Items.Clear();
                    this.fieldMappedtoTeacherComboBox.Items.Clear();
                    // The file is reopened from the stored mapping file name checked above.
                    System.IO.StreamReader sr = new StreamReader(ACalData.MMCDataset.TimetableMappings[0].FileName);
                    colNames = sr.ReadLine();
                    firstRowData = sr.ReadLine();//used when no column name
                    // This is a plain comma split, so a quoted heading that contains a comma
                    // becomes two columns.
                    string[] colNamesArr = colNames.Split(',');
                    string[] firstRowDataArr = firstRowData.Split(',');
                    for (int i = 0; i < colNamesArr.Count<string>(); i++)
                    {
                        if (i < colNamesArr.Length)
                        {
                            if (colNamesArr[i] == string.Empty)//TimeTabler puts a version number in the first position of the line of column names. This build a drop down with "Easytimetabler" in it. The version number is not expressed as a list of column headings. So duplicate the column name and create an artificial one
                            {
                                // The column index is kept in the new heading so each made-up
                                // heading stays unique; an empty first heading whose first data
                                // value is "5" becomes "0 (5)".
                                colNamesArr[i] = i.ToString() + " (" + firstRowDataArr[i] + ")";
                            }
                            // Every box gets the same headings in file column order, which lets a
                            // selected index stand for a column index.
                            this.cmbStaffCode.Items.Add(colNamesArr[i]);
                            this.cmbFirstTTSession.Items.Add(colNamesArr[i]);
                            this.fieldMappedToFullSessionNameComboBox.Items.Add(colNamesArr[i]);
                            this.fieldMappedToLocationComboBox.Items.Add(colNamesArr[i]);
                            this.fieldMappedToSubjectComboBox.Items.Add(colNamesArr[i]);
                            this.fieldMappedtoTeacherComboBox.Items.Add(colNamesArr[i]);
                        }
                    }
                    // A box keeps the heading chosen for an earlier file (Back and import again); choosing it again in the
                    // new list stores it in the new file's mappings row, as the box shows.
                    foreach (ComboBox box in new[] { fieldMappedToFullSessionNameComboBox, fieldMappedToSubjectComboBox, fieldMappedToLocationComboBox, fieldMappedtoTeacherComboBox })
                        box.SelectedItem = box.Text;
                }
                catch (Exception ex)
                {
                    AddinUtils.ErrorHandler.Handle(ex);
                }
            }
        }

        /// <summary>
        /// Walks the whole tree recursively and, for each checked node, adds the node text before
        /// its first '(' to the four mapping boxes. For example, "Room (B12)" gives "Room " with
        /// its trailing space. A node whose text starts with '(' gives an empty heading and is
        /// skipped.
        /// </summary>
        private void AddCheckedNodeItemsToTimetableMappingComboBoxes(TreeNodeCollection nodes)
        {
            string strColumnHeading = string.Empty;
            string strColumnIdentity = string.Empty;
            // Text1=column header; Text2=column identification
            try
            {
                foreach (TreeNode tn in nodes)
                {
                    if (tn.Checked)
                    {
                        // The identity is set before Substring so the catch below can report which
                        // node failed.
                        strColumnIdentity = string.Empty;
                        strColumnHeading = string.Empty;
                        strColumnIdentity = tn.Text.ToString();
                        // With no '(' in the text, IndexOf returns -1 and Substring throws. The
                        // catch then logs the node text, and the rest of this node collection is
                        // not visited, while collections handled in other recursive calls carry
                        // on.
                        strColumnHeading = tn.Text.ToString().Substring(0, tn.Text.ToString().IndexOf('('));
                        if (strColumnHeading.Length > 0)
                        {
                            this.fieldMappedToFullSessionNameComboBox.Items.Add(strColumnHeading);
                            this.fieldMappedToLocationComboBox.Items.Add(strColumnHeading);
                            this.fieldMappedToSubjectComboBox.Items.Add(strColumnHeading);
                            this.fieldMappedtoTeacherComboBox.Items.Add(strColumnHeading);
                        }
                    }



                    // Children are visited whether or not their parent is checked, so a checked
                    // field under an unchecked group is still offered.
                    if (tn.Nodes.Count > 0)
                    {
                        AddCheckedNodeItemsToTimetableMappingComboBoxes(tn.Nodes);
                    }
                }
            }
            catch (Exception ex)
            {
                AddinUtils.ErrorHandler.Handle(ex, "", "tn.Text: " + strColumnIdentity);
            }
        }

        /// <summary>
        /// Fills the mapping boxes from the file header for the one-line-per-lesson layout,
        /// otherwise from the checked tree nodes, and only then shows the mapping panel so the
        /// boxes are ready when it appears.
        /// </summary>
        private void MapTimetableDataHeadings()
        {

            if (this.timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
            {
                AddColumnNamesFromImportedTimetableToMapTimetableDataCombos();
            }
            else
            {
                this.LoadCheckedItemsFromTreeViewToTimetableDropDowns();
            }
            ShowWizardPanel(this.panMapTimetableLinks);
        }

        #endregion

        #region Event handlers

        /// <summary>
        /// Each of the four field handlers follows this pattern. For one line per lesson, the
        /// trimmed box text is stored straight into the mapping row as a column name. For other
        /// layouts, treeView1.Tag, the loaded file's extension, picks how the choice is turned into
        /// text in the matching label. A Tag that is neither extension leaves the label unchanged,
        /// and a null Tag throws at ToString.
        /// </summary>
        private void filedMappedToFullSessionNameComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strSession = this.fieldMappedToFullSessionNameComboBox.Text.Trim();
            if (this.timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
            {
                // Empty text is stored as well, so clearing this box clears the stored session
                // mapping.
                ACalData.MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName = strSession;
                return;
            }
            switch (this.treeView1.Tag.ToString())
            {

                case csvExtension:
                    PutCsvFieldIndexInLabelBoundToTTMappingsDataset(strSession, this.linkForFullSessionNameLabel1);
                    break;

                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToTTMappingsDataset(strSession, this.linkForFullSessionNameLabel1);
                    break;

                default:
                    break;
            }
        }

        private void fieldMappedToSubjectComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strSubject = this.fieldMappedToSubjectComboBox.Text.Trim();
            if (this.timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
            {
                ACalData.MMCDataset.TimetableMappings[0].FieldMappedToSubject = strSubject;
                return;
            }
            switch (this.treeView1.Tag.ToString())
            {

                case csvExtension:
                    PutCsvFieldIndexInLabelBoundToTTMappingsDataset(strSubject, this.linkForSubjectLabel1);
                    break;

                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToTTMappingsDataset(strSubject, this.linkForSubjectLabel1);
                    break;
                default:
                    break;
            }
        }

        private void fieldMappedToLocationComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strLocation = this.fieldMappedToLocationComboBox.Text.Trim();
            if (this.timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
            {
                ACalData.MMCDataset.TimetableMappings[0].FieldMappedToLocation = strLocation;
                return;
            }
            switch (this.treeView1.Tag.ToString())
            {

                case csvExtension:
                    PutCsvFieldIndexInLabelBoundToTTMappingsDataset(strLocation, this.linkForLocationLabel1);
                    break;

                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToTTMappingsDataset(strLocation, this.linkForLocationLabel1);
                    break;
                default:
                    break;
            }
        }

        private void fieldMappedtoTeacherComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            string strTeacher = this.fieldMappedtoTeacherComboBox.Text.Trim();
            if (this.timetableImportLayout == TimetableFileLayout.CSVOneLinePerLesson)
            {
                // Unlike the other three handlers, an empty teacher text is not stored, so
                // clearing the box keeps the previous teacher mapping.
                if (!string.IsNullOrEmpty(strTeacher))
                {
                    ACalData.MMCDataset.TimetableMappings[0].FieldMappedtoTeacher = strTeacher;
                }
                return;
            }
            switch (this.treeView1.Tag.ToString())
            {

                case csvExtension:
                    PutCsvFieldIndexInLabelBoundToTTMappingsDataset(strTeacher, this.linkForTeacherLabel1);
                    break;

                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToTTMappingsDataset(strTeacher, this.linkForTeacherLabel1);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Looks only at top-level nodes and sets the label to the Tag of each node whose text
        /// starts with the box text, so the last match wins. Box text "Room" matches both "Room
        /// (2)" and "RoomType (5)", and the label gets the second node's Tag. With no match the
        /// label keeps its old text.
        /// </summary>
        private void PutCsvFieldIndexInLabelBoundToTTMappingsDataset(string comboText, Label lbl)
        {
            foreach (TreeNode tn in treeView1.Nodes)
            {
                if (tn.Text.StartsWith(comboText))
                {
                    lbl.Text = tn.Tag.ToString();
                }
            }

        }
        /// <summary>
        /// Searches below each top-level node rather than the top-level nodes themselves, handing
        /// each child collection and the label to GetFullyQualifiedFieldNameForSelectedField.
        /// </summary>
        private void PutXmlFullyQualifiedFieldNameInLabelBoundToTTMappingsDataset(string selectedField, Label lbl)
        {
            foreach (TreeNode tn in treeView1.Nodes)
            {
                GetFullyQualifiedFieldNameForSelectedField(selectedField, tn.Nodes, lbl);
            }
        }

        #endregion

        #region Timetable import code

        /// <summary>
        /// Makes sure a mapping row exists and then fills it with fixed XML element names, so the
        /// import can run without the user mapping fields. An existing row keeps its FileName and
        /// LastImported; only a newly created row takes the dialog's file name and today's date.
        /// The link fields are set to empty strings in either case.
        /// </summary>
        private void StoreDataMappingsForNovaT()
        {
            try
            {
                if (ACalData.MMCDataset.TimetableMappings.Count == 0)
                {
                    ACalMcmDataset.TimetableMappingsRow newRow = (ACalMcmDataset.TimetableMappingsRow)ACalData.MMCDataset.TimetableMappings.NewRow();
                    newRow.FileName = this.openFileDialog1.FileName;
                    // This extension is replaced at once by xmlExtension below, whatever the file
                    // is.
                    newRow.Format = FileExtentionFromfileName(this.openFileDialog1.FileName);
                    newRow.LastImported = DateTime.Today;
                    CyviTia.ACalWinFormLib.Data.ACalData.MMCDataset.TimetableMappings.AddTimetableMappingsRow(newRow);
                }
                ACalData.MMCDataset.TimetableMappings[0].Format = xmlExtension;
                ACalData.MMCDataset.TimetableMappings[0].FieldMappedToLocation = "ROOM";
                ACalData.MMCDataset.TimetableMappings[0].FieldMappedToSubject = "CLASS";
                ACalData.MMCDataset.TimetableMappings[0].FieldMappedtoTeacher = "TCHR";
                ACalData.MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName = "PERIOD";
                ACalData.MMCDataset.TimetableMappings[0].LinkForFullSessionName = "";
                ACalData.MMCDataset.TimetableMappings[0].LinkForLocation = "";
                ACalData.MMCDataset.TimetableMappings[0].LinkForSubject = "";
                ACalData.MMCDataset.TimetableMappings[0].LinkForTeacher = "";
            }
            catch (Exception ex)
            {
                AddinUtils.ErrorHandler.Handle(ex);
            }
        }
        /// <summary>
        /// The order matters. The help page is chosen first, and the import runs only when creating
        /// a calendar with an empty Timetable; a Timetable that already has rows is instead checked
        /// against the staff data. MatchSessions then runs on whatever Timetable holds before the
        /// session-times panel opens. In other action modes no import happens here.
        /// </summary>
        private void ImportTimetable()
        {
            this.Cursor = Cursors.WaitCursor;
            SetWebPageForImportAndShowTimetable();

            if (MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                if (ACalData.MMCDataset.Timetable.Count == 0)
                {
                    ImportTimetableData();
                }
                else
                {
                    CheckThatStaffDataAndTimetableDataHaveMatchingStaffIdentifiers(); // for imports on subsequent timetables. SIMS does not download full name and we want to match against email. 
                }
            }
            MatchSessions();
            ShowWizardPanel(this.panMapSessionTimes);
            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// The sort is set before the panel is shown so the grid opens in the chosen order; the log
        /// line records only the file name, not its folder.
        /// </summary>
        private void ShowTimetable()
        {
            ShowTimetableUpdatingControls();
            SetTimetableSortingIfNeeded();
            ShowWizardPanel(this.panShowTTData);
            this.currentWebPage = ACalWebPage.MmcReviewTTData;
            Log.Record("Displayed TT from " + Path.GetFileName(ACalData.MMCDataset.TimetableMappings[0].FileName));
        }

        /// <summary>
        /// The title uses the stored LastImported; for a row created by StoreDataMappingsForNovaT,
        /// which stores DateTime.Today, the time part shows midnight.
        /// </summary>
        private void SetWindowTextAsCurrentTimetableFileDetails()
        {
            string fileName = (Path.GetFileName(ACalData.MMCDataset.TimetableMappings[0].FileName.ToString()));
            this.Text = "Imported from " + fileName + " on " + ACalData.MMCDataset.TimetableMappings[0].LastImported.ToLongDateString() + " at " + ACalData.MMCDataset.TimetableMappings[0].LastImported.ToShortTimeString();
        }
        /// <summary>
        /// Colours only the UpdateAction column: Create is chartreuse, Change orange and Delete
        /// red, while null or any other value keeps the default style. The comparisons are exact,
        /// so "create" is not coloured.
        /// </summary>
        private void timetableDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {

            if (e.ColumnIndex == this.UpdateAction.Index)
            {
                if (e.Value == null)
                {
                    return;
                }

                if (e.Value.ToString() == "Create")
                {
                    e.CellStyle.BackColor = Color.Chartreuse;
                }
                if (e.Value.ToString() == "Change")
                {
                    e.CellStyle.BackColor = Color.Orange;
                }
                if (e.Value.ToString() == "Delete")
                {
                    e.CellStyle.BackColor = Color.Red;
                }
            }

        }

        /// <summary>
        /// Show-all is checked before the handlers are attached, so that change does not run
        /// ttDisplayOptionsChanged the first time. When TimetableHasCreatedItems returns true,
        /// btnCancel is relabelled and reused as the way into an updated-timetable import;
        /// otherwise it is hidden.
        /// </summary>
        private void ShowTimetableUpdatingControls()
        {
            this.panTimetableImportOptions.Visible = true;
            this.optTTShowAll.Checked = true;
            this.optTTShowAll.CheckedChanged += new EventHandler(ttDisplayOptionsChanged);
            this.optTTCompletedEntries.CheckedChanged += new EventHandler(ttDisplayOptionsChanged); ;
            this.optTTShowPending.CheckedChanged += new EventHandler(ttDisplayOptionsChanged); ;
            if (ACalData.MMCDataset.TimetableHasCreatedItems())
            {
                this.btnCancel.Visible = true;
                this.btnCancel.Text = "Import updated timetable";
                this.btnCancel.BackColor = Color.Bisque;
                this.toolTip1.SetToolTip(this.btnCancel, "Use this button if you want to load an updated timetable file so ACal can work out what changes need to be made in Outlook.");
            }
            else
            {
                this.btnCancel.Visible = false;
            }
        }

        /// <summary>
        /// A radio button raises CheckedChanged both when checked and when unchecked, so each block
        /// tests its own button and only the checked one acts. Adding new rows is allowed only in
        /// the unfiltered view. The filter strings come from filterOnPendingActions and
        /// filterOnCompletedActions.
        /// </summary>
        private void ttDisplayOptionsChanged(object sender, EventArgs e)
        {
            if (optTTShowAll.Checked)
            {
                // Count is read before the filter is cleared, so the number shown is the row count
                // under the filter that was active until now.
                this.lblTTOptionDescription.Text = "All " + this.timetableBindingSource.Count.ToString() + " timetable entries are shown.";
                timetableBindingSource.Filter = "";
                timetableBindingSource.AllowNew = true;
            }
            if (this.optTTShowPending.Checked)
            {
                this.lblTTOptionDescription.Text = "Only the " + this.timetableBindingSource.Count.ToString() + " timetable entries that have not yet been made in Outlook are shown.";
                timetableBindingSource.Filter = this.filterOnPendingActions;
                // Count is read again after Filter is set, so the label reports the filtered
                // number, and zero rows gets its own message.
                if (this.timetableBindingSource.Count == 0)
                {
                    this.lblTTOptionDescription.Text = "All timetable entries in this data have been made into Outlook appointments.";
                }
                else
                {
                    this.lblTTOptionDescription.Text = "Only the " + this.timetableBindingSource.Count.ToString() + " timetable entries that have not yet been made into Outlook appointments are shown.";
                }
                timetableBindingSource.AllowNew = false;
            }
            if (this.optTTCompletedEntries.Checked)
            {
                // As with pending entries, the count in the label is taken after the filter is
                // applied.
                this.timetableBindingSource.Filter = this.filterOnCompletedActions;
                if (this.timetableBindingSource.Count == 0)
                {
                    this.lblTTOptionDescription.Text = "No timetable entries in this data have yet been made into Outlook appointments.";
                }
                else
                {
                    this.lblTTOptionDescription.Text = "Only the " + this.timetableBindingSource.Count.ToString() + " timetable entries that have been made in Outlook are shown.";
                }
                timetableBindingSource.AllowNew = false;
            }
        }
        /// <summary>
        /// The import source is trimmed and upper-cased first, so " sims" also selects the SIMS
        /// help page. Any source other than SIMS and KJ, such as Tabulex, gets the general page.
        /// </summary>
        private void SetWebPageForImportAndShowTimetable()
        {
            /*  Special cases: Designate Web page for Help
             * 
             *  NB Help may be shown before or after import. This varies for different MIS
             */

            switch (ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim().ToUpper())
            {
                case "SIMS":
                    currentWebPage = ACalWebPage.MmcImportTtFromSims;
                    break;
                case "KJ":
                    currentWebPage = ACalWebPage.MmcImportTtFromTimeTabler;
                    break;

                default:
                    currentWebPage = ACalWebPage.MmcImportTtFromOtherSystem;
                    break;
            }
        }

        private void SetTimetableSortingIfNeeded()
        {
            // These comparisons are exact and untrimmed, unlike the help-page switch, so "kj"
            // leaves the sort cleared. Setting Sort to null removes any earlier sort order.
            if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "KJ" || ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Tabulex" || ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage")
            {
                this.timetableBindingSource.Sort = "Teacher ASC,Session ASC";
            }
            else
            {
                this.timetableBindingSource.Sort = null;
            }
        }

        /// <summary>
        /// Imports from the source named in TaskSettings; in UpdateTT mode it then makes Timetable2
        /// hold the new timetable and marks the changes, and finally it saves the data set. SIMS,
        /// KJ, Tabulex and Engage call data-set importers with the stored file name, and NT reads a
        /// one-line-per-person CSV. Any other source takes a file path and goes through the
        /// layout-based importers below.
        /// </summary>
        private void ImportTimetableData()
        {
            string path = string.Empty;
            string tag = string.Empty;
            string fileType = ACalData.MMCDataset.TaskSettings[0].ImportFrom.Trim();
            // In UpdateTT mode the new timetable goes into Timetable2 and is compared with the one
            // held in Timetable. The importers of this form fill Timetable itself, so the held
            // timetable is kept aside while they run and their rows are then moved to Timetable2.
            System.Data.DataTable heldTimetable = null;
            // The new timetable of an earlier update is saved with the data set, so it is cleared first.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT) ACalData.MMCDataset.ClearTimetable2();
            // Only the form's own importers, NT and the default case, get this treatment; the four
            // named importers run against Timetable as it is. Copy keeps both the schema and the
            // rows of the held timetable.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT && fileType != "SIMS" && fileType != "KJ" && fileType != "Tabulex" && fileType != "Engage")
            {
                heldTimetable = ACalData.MMCDataset.Timetable.Copy();
                ACalData.MMCDataset.Timetable.Clear();
            }
            switch (fileType)
            {
                case "SIMS":
                    ACalData.MMCDataset.ImportFromSIMS(ACalData.MMCDataset.TimetableMappings[0].FileName);
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.TimetableImportFromSIMS);
                    break;

                case "KJ":
                    ACalData.MMCDataset.ImportFromKJTimetabler(ACalData.MMCDataset.TimetableMappings[0].FileName);
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.TimetableImportFromKJTimeTabler);
                    break;

                case "Tabulex":
                    ACalData.MMCDataset.ImportFromTabulex(ACalData.MMCDataset.TimetableMappings[0].FileName);
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.TimetableImportFromTabulex);
                    break;

                case "Engage":
                    ACalData.MMCDataset.ImportTimetableFromEngageFromFile();
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.TimetableImportFromEngage);
                    break;

                case "NT":
                    ImportTimetableFromOneLinePerPersonCSV();
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.TimetableImportFromNovaT);
                    break;

                default:
                    // Get path from open dialogue box or stored settings
                    if (string.IsNullOrEmpty(this.openFileDialog1.FileName))
                    {
                        // An empty dialog file name, or one equal to the dialog's own name, falls
                        // back to the path stored in the mapping row.
                        path = ACalData.MMCDataset.TimetableMappings[0].FileName;
                    }
                    else if (this.openFileDialog1.FileName == "openFileDialog1")
                    {
                        //??? odd but happens!!!
                        path = ACalData.MMCDataset.TimetableMappings[0].FileName;
                    }
                    else
                    {
                        path = this.openFileDialog1.FileName;
                    }
                    // A file name beginning "TBTR" goes to the Nova TBTR importer whatever the
                    // layout; the break leaves the switch so the layout-based import below does
                    // not also run.
                    if (Path.GetFileName(path).StartsWith("TBTR"))
                    {
                        ImportNovaTBTRfiles(path);
                        break;
                    }

                    ImportTimetableData(path);//for (TimetableFileLayout.XML or TimetableFileLayout.CSVOneLinePerLesson)
                    break;
            }
            if (heldTimetable != null)
            {
                // Every row the importer just placed in Timetable is copied to Timetable2, with a
                // null Subject or Location copied as an empty string. Timetable is then emptied
                // and the held rows are merged back, so Timetable again holds the previous
                // timetable for the comparison.
                foreach (ACalMcmDataset.TimetableRow row in ACalData.MMCDataset.Timetable)
                {
                    ACalMcmDataset.Timetable2Row updateRow = ACalData.MMCDataset.Timetable2.NewTimetable2Row();
                    updateRow.Teacher = row.Teacher;
                    updateRow.Session = row.Session;
                    updateRow.Subject = row.IsSubjectNull() ? string.Empty : row.Subject;
                    updateRow.Location = row.IsLocationNull() ? string.Empty : row.Location;
                    ACalData.MMCDataset.Timetable2.AddTimetable2Row(updateRow);
                }
                ACalData.MMCDataset.Timetable.Clear();
                ACalData.MMCDataset.Timetable.Merge(heldTimetable);
            }
            // The SIMS import compares the timetables itself.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT && fileType != "SIMS")
            {
                // This must come after the held timetable is restored above, since the comparison
                // uses both tables.
                ACalData.MMCDataset.IdentifyUpdateChanges();
            }
            // The data set is saved in every mode, including when no differences are found.
            ACalData.MMCDataset.SaveACalManagerDataset();
            // In UpdateTT mode this runs from the timetable-update step, which imports the new file.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
            {
                // The message only informs; the wizard carries on either way.
                if (!ACalData.MMCDataset.TimetableHasUpdates())
                {
                    MessageBox.Show("ACal has found no differences between the timetable details you have just imported and the previous timetable details.");
                }
            }
        }

        /// <summary>
        /// Reads the teacher of the first timetable row as a sample, so Timetable must hold at
        /// least one row; ImportTimetable calls this only when it does. The method only warns about
        /// a mismatch between staff and timetable identifiers, and the flow continues after the
        /// message.
        /// </summary>
        private void CheckThatStaffDataAndTimetableDataHaveMatchingStaffIdentifiers()
        {
            // Get one example of Teacher identifier from TT Data imported.
            string strTeacherIdInTimetableData = ACalData.MMCDataset.Timetable[0].Teacher;

            switch (ACalData.MMCDataset.TaskSettings[0].ImportFrom)
            {
                case "SIMS":
                    // Is it a full name
                    if ((staffDataGridView.Columns.Contains(this.staffFullNameTextBoxColumn) && TTUtils.IsFullName(strTeacherIdInTimetableData))
                        || staffDataGridView.Columns.Contains(this.staffFullNameTextBoxColumn))
                    {
                        // In effect this returns whenever staffDataGridView contains
                        // staffFullNameTextBoxColumn, whatever the sample teacher value; the
                        // warning below shows only when that column is missing.
                        return;
                    }
                    StringBuilder sb1 = new StringBuilder();
                    sb1.AppendLine("The staff data currently displayed does not include a Full Name for each teacher.");
                    sb1.AppendLine();
                    sb1.Append("However, you have selected option to import from a SIMS XML file. ");
                    sb1.AppendLine("This requires that the staff details include a Full Name so that the timetable data can be linked to the staff email address.");
                    sb1.AppendLine();
                    sb1.AppendLine("When you click OK this data will be displayed.");
                    sb1.AppendLine();
                    sb1.AppendLine("If you then click Back you can re-select the timetable file to import.");
                    sb1.AppendLine();
                    sb1.AppendLine("Alternatively you could close this wizard, re-start it, and the choose the 'Import from other system' option as this is more flexible.");
                    MessageBox.Show(sb1.ToString(), "Timetable data miss-match");
                    break;

                case "Engage":
                    // Engage sources are not checked.
                    break;

                default:
                    // If file imported is not from SIMS check:
                    // If staff name data is Initial+Surname, check if Full Name data was imported previously.
                    if (TTUtils.IsFullName(strTeacherIdInTimetableData) && !staffDataGridView.Columns.Contains(this.staffFullNameTextBoxColumn))
                    {
                        // Warns when the sample teacher looks like a full name but the staff grid
                        // has no full-name column.
                        StringBuilder sb2 = new StringBuilder();
                        sb2.AppendLine("The staff data currently includes a Full Name for each teacher but the staff data displayed now does not have a matching Full Name column.");
                        sb2.AppendLine();
                        sb2.AppendLine("This suggest that you had the Import from SIMS option set when you imported the timetable data but not when you imported the staff details.");
                        sb2.AppendLine();
                        sb2.AppendLine("When you click OK you will see the timetable data.");
                        sb2.AppendLine();
                        sb2.AppendLine("If you then click Back you will be given the option to re-select the timetable file to import.");
                        sb2.AppendLine();
                        sb2.AppendLine("Alternatively you could decline that option and click back again to get back to the point where you can re-import the staff data..");
                        MessageBox.Show(sb2.ToString(), "Timetable data miss-match");
                    }
                    break;
            }
        }

        /// <summary>
        /// Picks the importer by timetableImportLayout. The XML importer runs only when the stored
        /// format is xmlExtension, and it clears Timetable first. An unknown layout imports
        /// nothing, yet the log line still records the file as imported.
        /// </summary>
        private void ImportTimetableData(string file)
        {
            switch (this.timetableImportLayout)
            {
                case TimetableFileLayout.CSVOneLinePerLesson:
                    ImportTimetableFromOneLinePerPeriodCSV();
                    break;
                case TimetableFileLayout.XML:
                    if (ACalData.MMCDataset.TimetableMappings[0].Format == xmlExtension)
                    {
                        ImportTTDataFromXML(file, clear: true);
                    }
                    break;
                case TimetableFileLayout.CSVOneLinePerMemberOfStaff:
                    ImportTimetableFromOneLinePerPersonCSV();
                    break;
                default:
                    break;
            }
            Log.Record("Imported " + ACalData.MMCDataset.TimetableMappings[0].FileName);
        }

        /// <summary>
        /// Appends one Timetable row per data line, each marked Create. Timetable is not cleared
        /// here, so rows are added to whatever it already holds.
        /// </summary>
        private void ImportTimetableFromOneLinePerPeriodCSV()
        {
            string navFullSessionName = ACalData.MMCDataset.TimetableMappings[0].FiledMappedToFullSessionName.Trim();
            string navSubject = ACalData.MMCDataset.TimetableMappings[0].FieldMappedToSubject.Trim();
            string navLocation = ACalData.MMCDataset.TimetableMappings[0].FieldMappedToLocation.Trim();
            string navTeacher = ACalData.MMCDataset.TimetableMappings[0].FieldMappedtoTeacher.Trim();
            // This is a comma delimited text file. One line per lesson
            // The first line begins CHK followed by the column headings required. (CHK = "check")
            // Subsequent lines begin with Date followed by the period number and then the data
            System.IO.StreamReader sr = new StreamReader(ACalData.MMCDataset.TimetableMappings[0].FileName);
            // Reads from the file named in the mapping row, not from openFileDialog1. The mapped
            // names are trimmed but the headings are not, so a heading " Room" does not match
            // "Room".
            string[] colNamesArr = sr.ReadLine().Split(',');

            // Each index stays 0 when its mapped name is not among the header columns, so that field
            // is then read from column 0 of every data line. With headers
            // "CHK,Period,Room,Subject", period maps to 1, location to 2 and subject to 3.
            // When a name appears in more than one column, the highest matching index wins.
            int periodIndex = Math.Max(0, Array.LastIndexOf(colNamesArr, navFullSessionName));
            int subjectIndex = Math.Max(0, Array.LastIndexOf(colNamesArr, navSubject));
            int locationIndex = Math.Max(0, Array.LastIndexOf(colNamesArr, navLocation));
            int teacherIdIndex = Math.Max(0, Array.LastIndexOf(colNamesArr, navTeacher));

            // Skip the first line, it is the column headings including the date in column 1
            string line;
            // Every following line becomes a row, each field taken from its mapped column. Control
            // characters are stripped from location and subject only; teacher and session are
            // stored as read.
            while ((line = sr.ReadLine()) != null)
            {
                string[] dataFields = line.Split(',');
                string tchrId = dataFields[teacherIdIndex];
                string sessionId = dataFields[periodIndex];
                string location = AddinUtils.Utils.StringWithControlCharsRemoved(dataFields[locationIndex]);
                string subject = AddinUtils.Utils.StringWithControlCharsRemoved(dataFields[subjectIndex]);

                ACalMcmDataset.TimetableRow row = ACalData.MMCDataset.Timetable.NewTimetableRow();
                row.Session = sessionId;
                row.Teacher = tchrId;
                row.Subject = subject;
                row.Location = location;
                row.UpdateAction = "Create";
                ACalData.MMCDataset.Timetable.AddTimetableRow(row);
            }
        }

        /// <summary>
        /// Reads the XML file node by node while building one pending Timetable row at a time.
        /// xmlParser records element names by depth, and attribute values and text nodes are passed
        /// to the helpers that fill the pending row. After every node, the row is added once each
        /// mapped field has a value. With clear set to false, the new rows join the existing ones.
        /// </summary>
        private void ImportTTDataFromXML(string path, bool clear)
        {
            string _path = path;
            try
            {

                if (clear)
                {
                    ACalData.MMCDataset.ClearTimetable();
                }

                CheckWhichTimetableFieldsAreMapped(out bool blnSearchFofFullSessionName, out bool blnSearchForSubject, out bool blnSearchforLocation, out bool blnSearchforTeacher);


                // Clears names from any earlier parse so element paths are rebuilt for this file.
                xmlParser.elementNamesAlreadyProcessed.Clear();

                ACalMcmDataset.TimetableRow newTTrow = ACalData.MMCDataset.Timetable.NewTimetableRow();


                XmlTextReader reader = new XmlTextReader(path);
                // With a null resolver the reader does not fetch external resources such as
                // referenced DTDs or entities.
                reader.XmlResolver = null;
                while (reader.Read())
                {
                    switch (reader.NodeType)
                    {
                        case XmlNodeType.Element: // For start elements in XML
                            if (reader.Name != "xs:schema")  // Need to ignore the first part of the file that defines fields
                            {
                                xmlParser.CreateElementNameFromDepthOfCurrentElement(reader.Depth, reader.Name);
                                if (reader.HasAttributes)
                                {
                                    while (reader.MoveToNextAttribute())
                                    {
                                        newTTrow = AddDetailsFromReaderToNewTTrow(reader, newTTrow);
                                    }
                                } // no Else - may need to read the reader.Value from the next node.
                            }
                            break;

                        case XmlNodeType.Text:
                            newTTrow = AddDetailsFromReaderToNewTTrowUsingElementName(reader, newTTrow);
                            break;
                    }

                    // If the row is complete save it and start on a new row.
                    bool blnNewTTrowIsComplete = true;
                    // A null from the helpers means there is no pending row, so no completion
                    // check or add happens for that node.
                    if (newTTrow != null)
                    {
                        blnNewTTrowIsComplete = CheckWhetherNewTTRowIsComplete(newTTrow, blnSearchFofFullSessionName, blnSearchForSubject, blnSearchforLocation, blnSearchforTeacher, blnNewTTrowIsComplete);
                        if (blnNewTTrowIsComplete)
                        {
                            try
                            {
                                newTTrow.UpdateAction = "Create";
                                // If Add throws, the error is handled and newTTrow is not
                                // replaced, so the same row is tried again after the next node.
                                ACalData.MMCDataset.Timetable.Rows.Add(newTTrow);
                                newTTrow = ACalData.MMCDataset.Timetable.NewTimetableRow();
                            }
                            catch (Exception ex)
                            {
                                ErrorHandler.Handle(ex);
                            }
                        }
                    }
                }

                // The data set is saved only after the whole file is read; if an exception leaves
                // the loop, rows already added stay in Timetable but are not saved here.
                ACalData.MMCDataset.SaveACalManagerDataset();
            }
            catch (XmlException e)
            {
                xmlParser.ShowXmlErrorMessage(e, _path);
            }
            catch (Exception ex)
            {
                // Picks out one failure by its message text and shows a file-not-available message
                // with the path; anything else goes to ErrorHandler.
                if (ex.Message.StartsWith("The file cannot be accessed by the system."))
                {
                    StringBuilder sb = new StringBuilder();
                    sb.AppendLine("The system cannot  access this file:");
                    sb.AppendLine();
                    sb.AppendLine(_path);
                    sb.AppendLine();
                    sb.AppendLine("Check that this file is available.");
                    sb.AppendLine();
                    sb.AppendLine("If you need to start the Wizard again then before you do click the Open Data Fold button on the Academic Calander toolbar and delete the file ACalManagerData.xml so that you can start again from scratch.");
                    MessageBox.Show(sb.ToString(), "File not available");
                }
                else
                {
                    ErrorHandler.Handle(ex);
                }
            }
        }

        /// <summary>
        /// Starts from the passed value, which the caller sets to true, and sets false for each
        /// mapped field still equal to the empty string; fields whose flag is false are ignored. If
        /// no field is mapped it returns true, so a row is added after every node read.
        /// </summary>
        private static bool CheckWhetherNewTTRowIsComplete(ACalMcmDataset.TimetableRow newTTrow, bool blnSearchFofFullSessionName, bool blnSearchForSubject, bool blnSearchforLocation, bool blnSearchforTeacher, bool newTTrowIsComplete)
        {
            if ((blnSearchFofFullSessionName && newTTrow.Session == string.Empty))
            {
                newTTrowIsComplete = false;
            }
            if ((blnSearchForSubject && newTTrow.Subject == string.Empty))
            {
                newTTrowIsComplete = false;
            }
            if ((blnSearchforLocation && newTTrow.Location == string.Empty))
            {
                newTTrowIsComplete = false;
            }
            if ((blnSearchforTeacher && newTTrow.Teacher == string.Empty))
            {
                newTTrowIsComplete = false;
            }

            return newTTrowIsComplete;
        }


        #endregion

        #endregion
    }
}
