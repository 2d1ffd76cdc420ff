/*
 * Runs the staff-import step of the calendar wizard and leads into timetable import. Each combo
 * selection records in the shared StaffMappings row which field holds each staff value: a CSV
 * column index, or a fully qualified XML element path taken from the tree view. ImportStaffData
 * then sends the chosen file through the CSV or XML reader into the Staff table and saves the
 * dataset. ImportAndShowStaffData binds that table to the grid, rebuilds the grid's columns and
 * sets the select-all box, and cell formatting colours each row by email validity and selection.
 * The later steps choose a timetable file layout, locate the file and list its headings for
 * mapping.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;
using CyviTia.AddinUtils;
using CyviTia.ACalLibVB;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using ACalData = CyviTia.ACalWinFormLib.Data.ACalData;
using ACalHelp = CyviTia.ACalWinFormLib.Logic.ACalHelp;

#endregion

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form
    {
        #region Handlers for the controls on Page one

        private void mappedToStaffCodeComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The display text is stored as typed; unlike the full-name handler it is not passed
            // through CleanString.
            var selectedField = mappedToStaffCodeComboBox.Text;
            ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffCode = selectedField;

            // The tree view's Tag holds the format of the loaded source file, and the format
            // decides what "link" means. For CSV the link is the tag of the matching top-level
            // node (the column position). For XML it is the fully qualified element path, which is
            // first written into the label and then copied from it.
            switch (treeView1.Tag.ToString())
            {
                case csvExtension:
                    // Prefix match against top-level nodes, so a combo text of "Code" finds a node
                    // shown as "Code (JS)".
                    var linkForStaffToUse = TreeNodeTagToMatchTreeNodeWithText(mappedToStaffCodeComboBox.Text);
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffCode = linkForStaffToUse;
                    return;
                case xmlExtension:
                    PutXmlFullyQualifiedFieldNameInLabelBoundToStaffMappingsDataset(selectedField, linkForStaffCodeLabel1);
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffCode = linkForStaffCodeLabel1.Text;
                    return;
            }
        }

        private void mappedToFullNameComboBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The text is cleaned before it is stored or matched, so the saved field name and the
            // tree lookup both use the cleaned form.
            var selectedField = ACalUtils.CleanString(mappedToFullNameComboBox.Text);

            ACalData.MMCDataset.StaffMappings[0].FieldMappedToFullName = selectedField;

            string linkForStaffToUse;

            switch (treeView1.Tag.ToString())
            {
                case csvExtension:
                    linkForStaffToUse = TreeNodeTagToMatchTreeNodeWithText(selectedField);
                    ACalData.MMCDataset.StaffMappings[0].LinkForFullName = linkForStaffToUse;
                    return;
                case xmlExtension:
                    // The label is updated only when a checked node matches, so an unmatched
                    // selection leaves the previous link in place and copies it again below.
                    PutXmlFullyQualifiedFieldNameInLabelBoundToStaffMappingsDataset(selectedField, linkForFullNameLabel1);

                    ACalData.MMCDataset.StaffMappings[0].LinkForFullName = linkForFullNameLabel1.Text;
                    break;
            }
        }

        /// <summary>
        /// Returns the tag of the first top-level node whose text begins with the given text, or an
        /// empty string if none does. Because string.StartsWith("") is true, an empty combo text
        /// matches the first node. A short name such as "Email" also matches an earlier node
        /// "EmailAddress (x)".
        /// </summary>
        private string TreeNodeTagToMatchTreeNodeWithText(string treeNodeText)
        {
            foreach (TreeNode treeNode in treeView1.Nodes)
            {
                if (treeNode.Text.StartsWith(treeNodeText))
                {
                    return treeNode.Tag.ToString();
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Maps all four staff fields in one pass over the top-level nodes. Later matches overwrite
        /// earlier ones, so the last matching node wins, which is the opposite of
        /// TreeNodeTagToMatchTreeNodeWithText. An empty combo text matches every node and ends up
        /// with the last node's tag.
        /// </summary>
        private void SaveCsvFieldIndexToStaffMappingsDataset()
        {
            foreach (TreeNode node in treeView1.Nodes)
            {
                if (node.Text.StartsWith(mappedToEmailComboBox.Text))
                {
                    ACalData.MMCDataset.StaffMappings[0].LinkForEmail = node.Tag.ToString();
                }
                if (node.Text.StartsWith(mappedToFullNameComboBox.Text))
                {
                    ACalData.MMCDataset.StaffMappings[0].LinkForFullName = node.Tag.ToString();
                }
                if (node.Text.StartsWith(mappedToStaffCodeComboBox.Text))
                {
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffCode = node.Tag.ToString();
                }
                if (node.Text.StartsWith(mappedToStaffIDComboBox.Text))
                {
                    ACalData.MMCDataset.StaffMappings[0].LinkForStaffID = node.Tag.ToString();
                }
            }
        }

        /// <summary>
        /// Searches below each root node, not the roots themselves, so only elements nested under a
        /// document root can supply an XML path.
        /// </summary>
        private void PutXmlFullyQualifiedFieldNameInLabelBoundToStaffMappingsDataset(string selectedField, Label lbl)
        {
            foreach (TreeNode xmlRootNode in treeView1.Nodes)
            {
                GetFullyQualifiedFieldNameForSelectedField(selectedField, xmlRootNode.Nodes, lbl);
            }
        }

        /// <summary>
        /// Depth-first, recursive walk. It considers only nodes that are checked, have a non-null
        /// tag and whose text starts with the field name. Every hit overwrites the label, so the
        /// last match in traversal order is kept. When nothing matches, the label keeps its old
        /// text.
        /// </summary>
        private void GetFullyQualifiedFieldNameForSelectedField(string selectedField, TreeNodeCollection tns, Label destinationLabel)
        {
            foreach (TreeNode node in tns)
            {
                if (node.Checked && node.Text.StartsWith(selectedField) && node.Tag != null)
                {
                    var linkToUse = node.Tag.ToString();
                    destinationLabel.Text = linkToUse;
                }
                if (node.Nodes.Count > 0)
                {
                    GetFullyQualifiedFieldNameForSelectedField(selectedField, node.Nodes, destinationLabel);
                }
            }
        }

        private void ImportAndShowStaffData()
        {
            // Sets the email mapping from the checked tree node first, because both readers in
            // ImportStaffData depend on LinkForEmail.
            AddDetailsOfFileToStaffMappings();

            //load staff up only if it is not there alraedy
            if (ACalData.MMCDataset.Staff.Count == 0)
            {
                ImportStaffData();
            }
            // Binding directly to the Staff table means rows the user adds or deletes in the grid
            // change the dataset itself.
            staffDataGridView.DataSource = ACalData.MMCDataset.Staff;

            //will show each staff member only once (even if they are listed more than once in source file)
            //so not in Individual TTs mode
            //can email each staff member
            SetStaffGridColumns(!ACalData.MMCDataset.TaskSettings[0].IndividualTimetables, false);
            staffDataGridView.Visible = true;

            // panStaffDataTop should only be visible if there are check boxes on the {selected} column in the grid
            if (staffDataGridView.Columns.Contains(emailSelectedCheckBoxColumn))
            {
                // The panel takes the visibility of the select column only when that column was
                // actually added by SetStaffGridColumns, which clears and rebuilds the column set.
                panStaffDataTop.Visible = emailSelectedCheckBoxColumn.Visible;
            }
            else
            {
                panStaffDataTop.Visible = false;
            }
            // AllStaffAreSelected compares the table count with the non-deleted selected count. An
            // empty table gives 0 == 0 and so checks the box.
            chkSelectAll.Checked = AllStaffAreSelected();

            // Sets panTopHeight before ShowWizardPanel switches to the staff table panel.
            panTopHeight = 200;

            ShowWizardPanel(panShowStaffTable);
            currentWebPage = ACalHelp.ACalWebPage.MmcImportingStaff;
        }

        /// <summary>
        /// Runs only when no email field has been mapped yet. It takes the checked tree node
        /// through the nodeText and nodeTag fields, which are read straight after
        /// GetCheckedTreeViewNode, so that call has to come first.
        /// </summary>
        private void AddDetailsOfFileToStaffMappings()
        {
            //Only need to set this if it has not been set up by an earlier manual identify tag column/cell selection
            if (string.IsNullOrEmpty(ACalData.MMCDataset.StaffMappings[0].FieldMappedToEmail))
            {
                GetCheckedTreeViewNode(treeView1.Nodes);
                var treeNodeTextUsed = nodeText;
                var emailColumnName = string.Empty;

                if (!string.IsNullOrEmpty(treeNodeTextUsed))
                {
                    emailColumnName = treeNodeTextUsed.Substring(0, treeNodeTextUsed.IndexOf('(')).Trim();
                }

                // save the tag the user has identified as mapped to email; place in both fields in dataset
                ACalData.MMCDataset.StaffMappings[0].FieldMappedToEmail = emailColumnName;
                // The raw node tag is kept as the link, so for CSV it is the column index that
                // ImportStaffDataFromCSV turns into a number.
                ACalData.MMCDataset.StaffMappings[0].LinkForEmail = nodeTag;
            }
        }

        private void ShowStaffDataWithTTInfo()
        {
            // not a selectable timetable (all added)
            SetStaffGridColumns(true, true);
        }

        /// <summary>
        /// Clears the grid and adds back the form's existing column objects, so each call fully
        /// decides which columns show. The email column is always added. Full name shows only for
        /// SIMS. Staff code shows whenever the first staff row has one, or when the table is empty
        /// and the import is not from SIMS.
        /// </summary>
        private void SetStaffGridColumns(bool showSelectColumn, bool showTTColumn)
        {
            // Clearing first stops a column object from being added twice, which DataGridView
            // rejects.
            staffDataGridView.Columns.Clear();
            if (showSelectColumn)
            {
                staffDataGridView.Columns.Add(emailSelectedCheckBoxColumn);
                emailSelectedCheckBoxColumn.DisplayIndex = 0;
            }
            staffDataGridView.Columns.Add(emailTextBoxColumn);

            //if Count is zero the columns do not exist. 
            //for SIMS full name could be defaulted
            //for Engage full name  could be defaulted
            //for Engage tabulex and Other staff code could be defaulted
            if (ACalData.MMCDataset.Staff.Count > 0)
            {
                // Only the first row is inspected, and it stands for the whole table when choosing
                // columns.
                if (!ACalData.MMCDataset.Staff[0].IsFullNameNull() && ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
                {
                    staffDataGridView.Columns.Add(staffFullNameTextBoxColumn);
                    staffFullNameTextBoxColumn.DisplayIndex = 1;
                }

                if (!ACalData.MMCDataset.Staff[0].IsStaffCodeNull())
                {
                    staffDataGridView.Columns.Add(staffCodeTextBoxColumn);
                    try
                    {
                        // This moves staff code into slot 1. If full name was just placed there,
                        // full name shifts along.
                        staffCodeTextBoxColumn.DisplayIndex = 1;
                    }
                    catch (Exception ex)
                    {
                        //this is raised if NOT import from engage
                        ErrorHandler.Handle(ex);
                    }

                }
            }
            else if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
            {
                staffDataGridView.Columns.Add(staffFullNameTextBoxColumn);
                staffFullNameTextBoxColumn.DisplayIndex = 1;
            }
            else
            {
                staffDataGridView.Columns.Add(staffCodeTextBoxColumn);
                staffCodeTextBoxColumn.DisplayIndex = 1;
            }
            // The pending-entries column appears only in update mode.
            // FomatRowGreenIfItIsSelectedAndHasBothEmailAndFullName checks whether this column is
            // present before reading it.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
            {
                staffDataGridView.Columns.Add(HasUpdatesColumn);
                HasUpdatesColumn.HeaderText = "Pending timetable entries";
                HasUpdatesColumn.Visible = true;
                HasUpdatesColumn.ReadOnly = true;
                HasUpdatesColumn.DisplayIndex = 2;
            }

            // Adding, deleting and row headers are turned on only at the show-staff step. These
            // settings are not switched back off here when the step differs.
            if (currentStep == WizardStep.Staff_Show)
            {
                staffDataGridView.AllowUserToAddRows = true;
                staffDataGridView.AllowUserToDeleteRows = true;
                staffDataGridView.RowHeadersVisible = true;
            }
        }

        /// <summary>
        /// Commits any edit pending in the mappings binding source and saves, so the reader below
        /// sees the mapping the user last typed.
        /// </summary>
        private void ImportStaffData()
        {
            Cursor = Cursors.WaitCursor;
            staffMappingsBindingSource.EndEdit();// call endedit before save
            ACalData.MMCDataset.SaveACalManagerDataset();

            var FileName = string.Empty;

            // A file chosen in this session takes priority. Otherwise the file name saved with the
            // mappings is used, for example when the wizard is resumed.
            if (string.IsNullOrEmpty(openFileDialog1.FileName))
            {
                FileName = ACalData.MMCDataset.StaffMappings[0].FileName;
            }
            else
            {
                FileName = openFileDialog1.FileName;
            }

            // Format has to equal one of the two extension constants exactly; any other value
            // imports nothing and leaves the table cleared or unchanged.
            if (ACalData.MMCDataset.StaffMappings[0].Format == csvExtension)
            {

                ImportStaffDataFromCSV(FileName);

            }
            if (ACalData.MMCDataset.StaffMappings[0].Format == xmlExtension)
            {
                ImportStaffDataFromXML(FileName);
            }

            // AcceptChanges marks the imported rows as unchanged before the final save.
            ACalData.MMCDataset.AcceptChanges();
            ACalData.MMCDataset.SaveACalManagerDataset();

            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Streams the XML file and fills one pending Staff row from the text of elements whose
        /// path matches a mapped link. The row is added once every mapped field is non-empty, and
        /// then a new row is started. For example, with email and full name mapped, reading an
        /// email text leaves the full name empty so nothing is added; the next full-name text
        /// completes the row, it is added, and staffRow becomes null.
        /// </summary>
        private void ImportStaffDataFromXML(string FileName)
        {
            try
            {
                ACalData.MMCDataset.Staff.Clear();
                // The parser's path-tracking state is cleared so element names from an earlier
                // parse do not carry into this one.
                xmlParser.elementNamesAlreadyProcessed.Clear();

                var xmlTextReader = new XmlTextReader(FileName);
                // With no resolver, external resources such as DTDs referenced by the file are not
                // fetched.
                xmlTextReader.XmlResolver = null;
                var staffRow = ACalData.MMCDataset.Staff.NewStaffRow();

                bool importEmail;
                bool importStaffCode;
                bool importStaffID;
                bool importFullName;

                //this is important when using sims.net as it either keeps adding the email value without checking for Nulls
                //or adds lots of blank rows, depending on the layout of the file!

                importEmail = true;
                // A field with no mapping is left out of the completeness test below. Without
                // this, a row could never be finished, or empty rows would be added.
                if (ACalData.MMCDataset.StaffMappings[0].FieldMappedToEmail == string.Empty)
                    importEmail = false;

                importStaffCode = true;
                if (ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffCode == string.Empty)
                    importStaffCode = false;

                importStaffID = true;
                if (ACalData.MMCDataset.StaffMappings[0].FieldMappedToStaffID == string.Empty)
                    importStaffID = false;

                importFullName = true;
                if (ACalData.MMCDataset.StaffMappings[0].FieldMappedToFullName == string.Empty)
                    importFullName = false;

                while (xmlTextReader.Read())
                {
                    switch (xmlTextReader.NodeType)
                    {
                        case XmlNodeType.Element:
                            // An inline schema element is skipped so its elements do not affect
                            // the path tracking.
                            if (xmlTextReader.Name != "xs:schema")
                            {
                                // Updates xmlParser.elementName to the path of the current element
                                // at this depth, and the Text case compares that path with the
                                // mapped links.
                                xmlParser.CreateElementNameFromDepthOfCurrentElement(xmlTextReader.Depth, xmlTextReader.Name);
                                if (xmlTextReader.HasAttributes)
                                {
                                    while (xmlTextReader.MoveToNextAttribute())
                                    {
                                        // Attributes are only written to the console; none of them
                                        // reach the Staff table.
                                        Console.WriteLine(xmlTextReader.Name.PadRight(25) + "(" + xmlTextReader.Value + ")");
                                    }
                                }
                            }
                            break;
                        case XmlNodeType.Text:
                            if (xmlParser.elementName == ACalData.MMCDataset.StaffMappings[0].LinkForEmail)
                            {
                                // staffRow is null just after a row has been added, so the first
                                // matching text after that starts a new row.
                                if (staffRow == null)
                                {
                                    staffRow = ACalData.MMCDataset.Staff.NewStaffRow();
                                }
                                staffRow.Email = xmlTextReader.Value;
                            }
                            if (xmlParser.elementName == ACalData.MMCDataset.StaffMappings[0].LinkForStaffCode)
                            {
                                if (staffRow == null)
                                {
                                    staffRow = ACalData.MMCDataset.Staff.NewStaffRow();
                                }
                                staffRow.StaffCode = xmlTextReader.Value;
                            }
                            if (xmlParser.elementName == ACalData.MMCDataset.StaffMappings[0].LinkForStaffID)
                            {
                                if (staffRow == null)
                                {
                                    staffRow = ACalData.MMCDataset.Staff.NewStaffRow();
                                }
                                staffRow.StaffID = xmlTextReader.Value.ToString();
                            }
                            if (xmlParser.elementName == ACalData.MMCDataset.StaffMappings[0].LinkForFullName)
                            {
                                if (staffRow == null)
                                {
                                    staffRow = ACalData.MMCDataset.Staff.NewStaffRow();
                                }
                                staffRow.FullName = xmlTextReader.Value.ToString();
                            }
                            break;
                    }
                    // The completeness test runs after every node read, not only after text nodes,
                    // so a row is added as soon as its last mapped value arrives.
                    var addRow = true;
                    if (staffRow != null)
                    {
                        if (importEmail && staffRow.Email == string.Empty)
                        {
                            addRow = false;
                        }
                        if (importStaffCode && staffRow.StaffCode == string.Empty)
                        {
                            addRow = false;
                        }
                        if (importStaffID && staffRow.StaffID == string.Empty)
                        {
                            addRow = false;
                        }
                        if (importFullName && staffRow.FullName == string.Empty)
                        {
                            addRow = false;
                        }
                        if (addRow == true)
                        {
                            ACalData.MMCDataset.Staff.AddStaffRow(staffRow);
                            staffRow = null;
                        }
                    }
                }

                // Saves only after a complete read. An XmlException goes to the parser's error
                // message, and any other error shows the stack trace, so rows added up to that
                // point stay in the table without this save.
                ACalData.MMCDataset.SaveACalManagerDataset();
            }
            catch (XmlException ex)
            {
                // Reports malformed XML with the file name instead of the generic dialog shown for
                // other exceptions.
                xmlParser.ShowXmlErrorMessage(ex, FileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.StackTrace, ex.Message);
            }
        }

        /// <summary>
        /// Reads the CSV line by line and adds a Staff row only when the mapped email column
        /// contains '@', which also drops a header line. Other fields come from the column
        /// positions held in the link labels, and only when their combo has a selection. Any
        /// exception, such as a line with fewer columns than a mapped position, is passed to
        /// ErrorHandler and stops the read. If the file is missing, the table is left empty and
        /// nothing is saved.
        /// </summary>
        private void ImportStaffDataFromCSV(string FileName)
        {
            try
            {
                // THIS IS NEEDED FOR IDENTIFYING IF THE LOGIC DETAILS FOR id,staffcode,fullname etc IS CHOSEN CORRECTLY
                ACalData.MMCDataset.Staff.Clear();
                var email = string.Empty;

                if (File.Exists(FileName))
                {
                    var objReader = new StreamReader(FileName);
                    string sLine;
                    while ((sLine = objReader.ReadLine()) != null)
                    {
                        // CsvLineSplit is used rather than a plain comma split, and the quotes are
                        // then stripped from each field.
                        var words = CsvLineSplit(sLine);

                        //remove leading and trailing quotes
                        for (var i = 0; i < words.Length; i++)
                        {
                            words[i] = words[i].WithLeadingAndTrainingQuotesRemoved();
                        }

                        // temp step
                        var emailPosition = Convert.ToInt32(ACalData.MMCDataset.StaffMappings[0].LinkForEmail);

                        if (words[emailPosition].Contains('@'))
                        {
                            var staffRow = ACalData.MMCDataset.Staff.NewStaffRow();

                            email = words[emailPosition].Trim();
                            staffRow.Email = ACalUtils.CleanString(email);

                            if (mappedToStaffCodeComboBox.Text != string.Empty)
                            {
                                var staffCodePosition = Convert.ToInt32(linkForStaffCodeLabel1.Text);
                                staffRow.StaffCode = ACalUtils.CleanString(words[staffCodePosition]);
                            }

                            if (mappedToStaffIDComboBox.Text != string.Empty)
                            {
                                var staffIdPosition = Convert.ToInt32(linkForStaffIDLabel1.Text);
                                staffRow.StaffID = ACalUtils.CleanString(words[staffIdPosition]);
                            }
                            if (mappedToFullNameComboBox.Text != string.Empty)
                            {
                                var fullNamePosition = Convert.ToInt32(linkForFullNameLabel1.Text);
                                staffRow.FullName = ACalUtils.CleanString(words[fullNamePosition]);
                            }

                            ACalData.MMCDataset.Staff.AddStaffRow(staffRow);
                        }
                    }
                    ACalData.MMCDataset.SaveACalManagerDataset();
                }
            }
            catch (Exception exception)
            {
                ErrorHandler.Handle(exception);
            }
        }

        /// <summary>
        /// Selects or deselects every staff row, saves the choice to the basic settings and
        /// refreshes the selected-count label.
        /// </summary>
        private void chkSelectAll_CheckedChanged(object sender, EventArgs e)
        {
            if (chkSelectAll.Checked)
            {
                ACalData.MMCDataset.SelectAllStaff();
            }
            else
            {
                ACalData.MMCDataset.DeSelectAllStaff();
            }

            ACalData.BasicData.Settings[0].AllStaffSelected = chkSelectAll.Checked;
            ShowTotalStaffSelected();
        }

        /// <summary>
        /// "Selected = true" is a DataView filter expression. Clearing the filter shows all rows
        /// again.
        /// </summary>
        private void chkShowOnlySelectedStaff_CheckedChanged(object sender, EventArgs e)
        {
            if (chkShowOnlySelectedStaff.Checked)
            {
                staffDataGridView.DataSource = staffBindingSource.List;
                staffBindingSource.Filter = "Selected = true";
            }
            else
            {
                staffBindingSource.Filter = null;
            }
        }

        /// <summary>
        /// The binding source filter is swapped to the selected-only filter just long enough to
        /// read its Count and then put back, so the grid returns to whatever view it was showing.
        /// </summary>
        private void ShowTotalStaffSelected()
        {
            var tempStaffFilter = staffBindingSource.Filter;

            staffBindingSource.Filter = staffSelectedFilter;

            var totalFiltered = staffBindingSource.Count;

            staffBindingSource.Filter = tempStaffFilter;

            lblAddressesSelected.Text = totalFiltered + " selected";
        }

        /// <summary>
        /// Recounts straight from the table after each row edit, so the label follows checkbox
        /// changes in the grid.
        /// </summary>
        private void staffSelectionDataGridView_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            lblAddressesSelected.Text = CountOfStaffSelected() + " selected";
        }

        /// <summary>
        /// Counts rows where Selected is true. Deleted rows are skipped first, because reading a
        /// field of a deleted DataRow throws.
        /// </summary>
        private int CountOfStaffSelected()
        {
            var count = 0;

            foreach (ACalMcmDataset.StaffRow row in ACalData.MMCDataset.Staff)
            {
                try
                {
                    if (row.RowState != DataRowState.Deleted && row.Selected)
                    {
                        count++;
                    }
                }
                catch (Exception)
                {
                    throw;
                }
            }
            return count;
        }

        private bool AllStaffAreSelected()
        {
            // Example: 10 rows in the table with 10 selected returns true, and 9 selected returns
            // false.
            if (ACalData.MMCDataset.Staff.Count == CountOfStaffSelected())
            {
                return true;
            }
            return false;
        }

        private void staffDataGridView_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void staffDataGridView_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // No colouring is done during the import step itself.
            if (currentStep == WizardStep.Staff_Import)
            {
                return;
            }
            // Skips header cells and any row beyond the bound data. With 5 bound rows and adding
            // allowed, the placeholder new row at index 5 is greater than 4 and is not formatted.
            if (e.RowIndex < 0 || (e.RowIndex > (staffBindingSource.Count - 1)))
            {
                return;
            }

            try
            {
                FomatRowGreenIfItIsSelectedAndHasBothEmailAndFullName(e);
            }
            catch (Exception ex)
            {
                // Formatting errors, such as a null cell value cast to bool, are logged rather
                // than shown, so painting the grid carries on.
                Log.Error(ex);
            }
        }

        /// <summary>
        /// Turns the email cell red when the address fails the email pattern while the row's
        /// pending-updates cell is true. Other columns return at once.
        /// </summary>
        private void FormatCellRedIfItHasUpdatesButNoEmailAddress(DataGridViewCellFormattingEventArgs e)
        {
            if (e.ColumnIndex != emailTextBoxColumn.Index)
            {
                return;
            }
            if ((!Regex.Match(e.Value.ToString(), ACalStrings.RegularExpressionForEmailAddress).Success) && (bool)staffDataGridView[HasUpdatesColumn.Index, e.RowIndex].Value)
            {
                e.CellStyle.BackColor = Color.Red;
            }
        }

        /// <summary>
        /// Any failure, for example a null cell value, gives an empty string, and the caller then
        /// treats the address as not valid.
        /// </summary>
        private string EmailAddressFromStaffGrid(int rowIndex)
        {
            try
            {
                return staffDataGridView[emailTextBoxColumn.Index, rowIndex].Value.ToString();
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }


        /// <summary>
        /// Colours the whole row when the email is valid. A selected row is Chartreuse if it has an
        /// email and an identifier, plus pending entries when that column exists, and Orange
        /// otherwise. A valid but unselected row is White. An invalid email leaves the row colour
        /// alone and turns only the email cell red.
        /// </summary>
        private void FomatRowGreenIfItIsSelectedAndHasBothEmailAndFullName(DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex == -1)
            {
                return;
            }
            if (e.ColumnIndex == -1)
            {
                return;
            }

            var email = EmailAddressFromStaffGrid(e.RowIndex);

            if (OLUtils.IsValidEmailAddress(email))
            {
                // Reading the checkbox needs the select column to be in the grid. Otherwise the
                // exception is caught and logged by the CellFormatting handler.
                if ((bool)staffDataGridView[emailSelectedCheckBoxColumn.Index, e.RowIndex].Value)
                {
                    var staffFullName = string.Empty;
                    var hasTimtableEntriesPendingCreation = false;

                    email = staffDataGridView[emailTextBoxColumn.Index, e.RowIndex].Value.ToString();
                    staffFullName = StaffIdentifierFromRow(e);

                    if (staffDataGridView.Columns.Contains(HasUpdatesColumn))
                    {
                        hasTimtableEntriesPendingCreation = (bool)staffDataGridView[HasUpdatesColumn.Index, e.RowIndex].Value;

                        // Both sides are already bool, so the non-short-circuit & gives the same
                        // result as &&.
                        if ((!string.IsNullOrEmpty(email) && !string.IsNullOrEmpty(staffFullName)) & hasTimtableEntriesPendingCreation)
                        {
                            staffDataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Chartreuse;
                        }
                        else
                        {
                            staffDataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Orange;
                        }
                    }
                    else
                    {
                        if (!string.IsNullOrEmpty(email) && !string.IsNullOrEmpty(staffFullName))
                        {
                            staffDataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Chartreuse;
                        }
                        else
                        {
                            staffDataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Orange;
                        }
                    }
                }
                else
                {
                    staffDataGridView.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.White;
                }
            }
            else
            {
                if (e.ColumnIndex == emailTextBoxColumn.Index)
                {
                    e.CellStyle.BackColor = Color.Red;
                }
            }
        }

        /// <summary>
        /// Returns the value used as a second identifier for the row. Full name comes first when
        /// its column is present and visible, then staff code. When the full-name column is absent,
        /// staff code is used only for Engage and Other, and every other source returns an empty
        /// string, which colours a selected row Orange.
        /// </summary>
        private string StaffIdentifierFromRow(DataGridViewCellFormattingEventArgs e)
        {
            // this is not the same as the email column
            // this is the column that we are checking is NOT empty

            var staffname = string.Empty;

            //this is a staffDataGridView column so cannot look in mappedToComboItems
            //check staffDataGridView
            if (staffDataGridView.Columns.Contains(staffFullNameTextBoxColumn))
            {
                if (staffFullNameTextBoxColumn.Visible == true)
                {
                    staffname = staffDataGridView[staffFullNameTextBoxColumn.Index, e.RowIndex].Value.ToString();
                }
                else // find out why it is not visible
                {
                    if (staffDataGridView.Columns.Contains(staffCodeTextBoxColumn))
                    {
                        if (staffCodeTextBoxColumn.Visible == true)
                        {
                            // staff code is the one we use
                            staffname = staffDataGridView[staffCodeTextBoxColumn.Index, e.RowIndex].Value.ToString();
                        }
                        else
                        {
                            if (staffDataGridView.Columns.Contains(staffIdTextBoxColumn) && staffCodeTextBoxColumn.Visible == true)
                            {
                                staffname = staffDataGridView[staffIdTextBoxColumn.Index, e.RowIndex].Value.ToString();
                            }
                        }
                    }
                }
            }
            else
            {
                if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Engage")
                {
                    staffname = staffDataGridView[staffCodeTextBoxColumn.Index, e.RowIndex].Value.ToString();
                }
                else if (ACalData.MMCDataset.TaskSettings[0].ImportFrom == "Other")
                {
                    staffname = staffDataGridView[staffCodeTextBoxColumn.Index, e.RowIndex].Value.ToString();
                }
            }
            return staffname;
        }

        private bool CheckForNeedToAskUserToTurnOnCheckingForDuplicates()
        {

            // Aggregated timetables never need the prompt and go ahead at once.
            if (!ACalData.MMCDataset.TaskSettings[0].IndividualTimetables)
            {
                return true;
            }

            //in individual timetables each staff has unique timetable so duplication not possible by importing the same timetable more than once (during development)
            //in aggregated timetables
            //a subset of staff (all selected) could be imported more than once, so we need to check again for duplicates, if the
            //user has set this checking off on the previous screen

            if (!staffDataGridView.Columns.Contains(emailSelectedCheckBoxColumn))
            {
                // Without the select column there is no user selection to check for earlier use,
                // so the wizard goes ahead.
                return true;
            }

            // The prompt appears only when some selected staff member already has timetable
            // entries recorded as completed.
            if (ACalData.MMCDataset.AtLeastOneSelectedStaffHasCompletedTTRecords())
            {
                var messageForUserAboutDuplicateChecking = new StringBuilder();
                messageForUserAboutDuplicateChecking.AppendLine("At least one of the staff you have selected has at least one timetable entry that appears to have already been used to create Outlook appointments.");
                messageForUserAboutDuplicateChecking.AppendLine();
                messageForUserAboutDuplicateChecking.AppendLine("This could result in the creation of duplicate appointments in Outlook.");
                messageForUserAboutDuplicateChecking.AppendLine();
                messageForUserAboutDuplicateChecking.AppendLine("Choose:");
                messageForUserAboutDuplicateChecking.AppendLine();
                messageForUserAboutDuplicateChecking.AppendLine("Yes: go ahead but turn on checking for duplicates before ACal makes each Outlook appointment. You can tun it off (or on) on the screen that confirms you are connected to Office 365/Exchange.");
                messageForUserAboutDuplicateChecking.AppendLine();
                messageForUserAboutDuplicateChecking.AppendLine("No: move on without doing this.");
                messageForUserAboutDuplicateChecking.AppendLine();
                messageForUserAboutDuplicateChecking.AppendLine("Cancel: stay on this page.");
                // Yes turns on the EWS duplicate check and goes ahead, No goes ahead unchanged,
                // and Cancel returns false so the caller stays on this page.
                var answer = MessageBox.Show(messageForUserAboutDuplicateChecking.ToString(), "Possible creation of duplicates", MessageBoxButtons.YesNoCancel);
                switch (answer)
                {
                    case DialogResult.Yes:
                        EWS.CheckForDuplicateBeforeCreating = true;
                        return true;
                    case DialogResult.No:
                        return true;
                    case DialogResult.Cancel:
                        return false;
                }
            }
            // Reached when nothing needs asking, or when the dialog result is none of the three
            // handled buttons.
            return true;
        }

        private void ShowInstructionsForLocatingTimetableData()
        {
            // Known source systems fix the file layout and show a blank panel with their help
            // page. SIMS, Tabulex and Engage share one layout and the SIMS help page. Any other
            // source shows the layout chooser, where optTimetableImportLayout_CheckedChanged sets
            // the layout.
            switch (ACalData.MMCDataset.TaskSettings[0].ImportFrom)
            {
                case "KJ":
                    timetableImportLayout = TimetableFileLayout.CSVOneLinePerLesson;
                    ShowWizardPanel(panBlank);
                    currentWebPage = ACalHelp.ACalWebPage.MmcImportTtFromTimeTabler;
                    break;
                case "SIMS":
                    timetableImportLayout = TimetableFileLayout.CSVOneLinePerMemberOfStaff;
                    ShowWizardPanel(panBlank);
                    currentWebPage = ACalHelp.ACalWebPage.MmcImportTtFromSims;
                    break;
                case "Tabulex":
                    timetableImportLayout = TimetableFileLayout.CSVOneLinePerMemberOfStaff;
                    ShowWizardPanel(panBlank);
                    currentWebPage = ACalHelp.ACalWebPage.MmcImportTtFromSims;
                    break;
                case "Engage":
                    timetableImportLayout = TimetableFileLayout.CSVOneLinePerMemberOfStaff;
                    ShowWizardPanel(panBlank);
                    currentWebPage = ACalHelp.ACalWebPage.MmcImportTtFromSims;
                    break;
                default:
                    ShowWizardPanel(panChooseTimetableInputLayout);
                    currentWebPage = ACalHelp.ACalWebPage.MmcImportTtFromOtherSystem;
                    break;
            }

            // refresh timetable
            // just in case mainteance of mappings has been performed to ctreate new entries
            if (MMC.SelectedActionMode == MMC.ActionMode.Create)
            {
                // In Create mode the timetable is cleared so it is rebuilt from the file rather
                // than holding entries from an earlier run.
                ACalData.MMCDataset.ClearTimetable();
            }
        }

        /// <summary>
        /// Each option is tested in turn, so if more than one were checked the last one tested
        /// would win. With none checked, the previous layout is kept.
        /// </summary>
        private void optTimetableImportLayout_CheckedChanged(object sender, EventArgs e)
        {
            if (optOneLinePerLesson.Checked)
            {
                timetableImportLayout = TimetableFileLayout.CSVOneLinePerLesson;
            }
            if (optOneLinePerStaffMember.Checked)
            {
                timetableImportLayout = TimetableFileLayout.CSVOneLinePerMemberOfStaff;
            }
            if (optXML.Checked)
            {
                timetableImportLayout = TimetableFileLayout.XML;
            }
        }

        private void LocateTimetableDataFile()
        {
            // Reset first so that a cancelled dialog leaves the flag false.
            timetableFileHasBeenLocated = false;

            if (LocateDataFile("timetable") == DialogResult.OK)
            {
                timetableFileHasBeenLocated = true;
                // The file is copied and its details saved before the wizard moves on, so the next
                // step can find them.
                CopyTimetableDataFileToDataFolderAndRememberDetails();
                ProcessCurrentWizardStep();
            }
        }

        /// <summary>
        /// Dispatches on the chosen layout. XML goes to the tree view, a line per lesson fills the
        /// mapping combos from column names, and a line per staff member lists the header cells.
        /// Any other layout value does nothing.
        /// </summary>
        private void IdentifyWhichTimetableDataFileHeadingsToUse()
        {
            switch (timetableImportLayout)
            {
                case TimetableFileLayout.XML:
                    IdentifyHeadingsFromTreeView();
                    break;
                case TimetableFileLayout.CSVOneLinePerLesson:
                    AddColumnNamesFromImportedTimetableToMapTimetableDataCombos();
                    break;
                case TimetableFileLayout.CSVOneLinePerMemberOfStaff:
                    IdentifyHeadingsInRowHeader();
                    break;
            }
        }

        private void IdentifyHeadingsFromTreeView()
        {
            // The XML file is loaded into the same tree view that the staff mapping uses,
            // replacing what it showed before.
            LoadFileToTreeView(treeView1, openFileDialog1.FileName);
            ShowWizardPanel(panTreeView);
        }

        /// <summary>
        /// Reads the header line and one example line and offers at most the first 8 header cells
        /// in both combos. A blank heading is replaced by its index and example value; for
        /// instance, an empty third heading over "Mon1" becomes "2 (Mon1)". The split is a plain
        /// comma split, with no quote handling.
        /// </summary>
        private void IdentifyHeadingsInRowHeader()
        {
            if (File.Exists(ACalData.MMCDataset.TimetableMappings[0].FileName))
            {
                var headerLine = string.Empty;
                var exampleLine = string.Empty;

                try
                {
                    var objReader = new StreamReader(openFileDialog1.FileName);
                    headerLine = objReader.ReadLine();
                    exampleLine = objReader.ReadLine();

                    var words1 = headerLine.Split(',');
                    var words2 = exampleLine.Split(',');

                    cmbFirstTTSession.Items.Clear();
                    cmbStaffCode.Items.Clear();

                    // Both combos get the same items in column order, so a combo's SelectedIndex
                    // equals the column position it names.
                    for (var i = 0; i < 8; i++)
                    {
                        if (i < words1.Length)
                        {
                            if (words1[i] == string.Empty)
                            {
                                words1[i] = i + " (" + words2[i] + ")";
                            }
                            cmbStaffCode.Items.Add(words1[i]);
                            cmbFirstTTSession.Items.Add(words1[i]);
                        }
                    }
                    ShowWizardPanel(panIdentifyHeadingsFromRowHeader);
                }
                catch (Exception exception)
                {
                    // The two lines read are attached to the error report, which helps when the
                    // file layout is not the one expected.
                    ErrorHandler.Handle(exception, "", "headerLine: " + headerLine + Environment.NewLine + "exampleLine: " + exampleLine);
                }
            }
        }

        private void cmbStaffCode_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Because the items follow column order, the selected index is saved directly as the
            // staff-code column number. No selection gives -1.
            ACalData.MMCDataset.TimetableMappings[0].IndexOfStaffCodeColumn = cmbStaffCode.SelectedIndex;
        }

        #endregion
    }
}
