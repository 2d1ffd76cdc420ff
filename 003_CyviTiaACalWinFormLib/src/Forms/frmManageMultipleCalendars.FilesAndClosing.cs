using System;
using System.Data;
using System.Windows.Forms;
using System.IO;
using System.Text;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib;
using CyviTia.ACalWinFormLib.Logic;
using CyviTia.ACalWinFormLib.Data;
using static CyviTia.ACalWinFormLib.Data.ACalData;

namespace CyviTia.ACalWinFormLib.Forms
{
    /// <summary>
    /// Manage Multiple Calendars Wizard main class
    /// </summary>
    public partial class frmManageMultipleCalendars : Form
    {
        //--------------------------------------------------------------------
        #region Methods

        /// <summary>
        /// Copy the timetable file to the data folder, remembering the path for the future, and again display the folder contents.
        /// </summary>
        private void CopyTimetableDataFileToDataFolderAndRememberDetails()
        {
            string newFileName = FileMovedToACalDataFolder(openFileDialog1.FileName, true);
            // The update route shows no mapping page, so there the mappings of the held timetable
            // are kept and only the file is changed.
            if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT && MMCDataset.TimetableMappings.Count > 0)
            {
                MMCDataset.TimetableMappings[0].FileName = newFileName;
                MMCDataset.TimetableMappings[0].Format = FileExtentionFromfileName(newFileName);
            }
            else
            {
                // The extension passed here is empty for anything other than csv or xml.
                MMCDataset.SaveTimetableMappings(newFileName, FileExtentionFromfileName(newFileName));
            }
            timetableMappingsBindingSource.DataSource = MMCDataset.TimetableMappings;
        }

        /// <summary>
        /// Copies the user-specified data file to data folder under the name needed to prevent consultants overwriting a file supplied by a data admin
        /// </summary>
        /// <returns>path to user's chosen file or the copied file</returns>
        private string FileMovedToACalDataFolder(string filePath, bool IsTimetableFile)
        {
            string originalFileName = Path.GetFileName(filePath);
            string extention = Path.GetExtension(filePath);
            string fullDestinationPath = string.Empty;
            string destinationFileName = string.Empty;
            StringBuilder userMessageBuilder = new StringBuilder();
            StringBuilder logMessageBuilder = new StringBuilder();

            // A name already starting with "ImportFile" is kept as is, so re-choosing a file that
            // is already in the data folder does not gain a second prefix; the check is
            // case-sensitive, so "importfile.csv" still gets one.
            if (originalFileName.StartsWith("ImportFile"))
            {
                destinationFileName = originalFileName;
            }
            else
            {
                // For example, "Timetable.csv" is saved as "ImportFile-Timetable.csv" in the data
                // folder.
                destinationFileName = "ImportFile-" + originalFileName;

                userMessageBuilder.AppendLine("You chose " + originalFileName + ".");
                userMessageBuilder.AppendLine();
                userMessageBuilder.AppendLine("It will be copied to the ACal data folder.");
                userMessageBuilder.AppendLine();
                userMessageBuilder.AppendLine("There it will be saved as " + destinationFileName + ".");
                userMessageBuilder.AppendLine();
                
                Log.Record("ACal's version of this file will be named " + destinationFileName);
            }

            fullDestinationPath = Locations.AppDataFolderPath + "\\" + destinationFileName;

            //if the chosen file is in ACal's data folder then do nothing more and return original path as the selected path
            if (filePath == fullDestinationPath)
            {
                return filePath;
            }

            try
            {
                string messageToLog = string.Empty;

                //delete any file already in ACal's data folder with same same as the new timetable data file
                if (File.Exists(fullDestinationPath))
                {
                    FileInfo Info1 = new FileInfo(fullDestinationPath);
                    FileInfo Info2 = new FileInfo(filePath);
                    // An existing destination is replaced only when its contents differ; an
                    // identical file is left in place and nothing is copied.
                    if (!Utils.FilesAreEqual(Info1, Info2))
                    {
                        // File.Copy without overwrite throws if the destination exists, so the old
                        // file must be deleted first.
                        File.Delete(fullDestinationPath);
                        File.Copy(filePath, fullDestinationPath);

                        userMessageBuilder.AppendLine("It will replace the previous version of this file already there.");
                        Log.Record(destinationFileName + " copied to ACal data folder replacing previous file with same name.");
                    }
                    else
                    {
                        userMessageBuilder.AppendLine("The file selected (" + originalFileName + ") is the same as the previous one with the same name and is not being reimported.");

                        Log.Record("There is already a copy of " + originalFileName + " in the data folder that is the same.");
                    }
                }
                else
                {
                    File.Copy(filePath, fullDestinationPath);

                    Log.Record(destinationFileName + " copied to ACal data folder.");
                }

                // When the name already had the prefix and the destination did not exist, the
                // builder is empty and an empty message box is shown.
                MessageBox.Show(userMessageBuilder.ToString());
            }
            catch (Exception ex)
            {
                // On failure the destination path is still returned, even though the copy may not
                // have happened.
                ErrorHandler.Handle(ex, "", "Copying " + filePath + " to " + fullDestinationPath);
            }

            // Callers receive the data-folder path whether the file was copied, skipped as
            // identical, or the copy failed.
            return fullDestinationPath;
        }

        /// <summary>
        /// true if IndivdualTimetables is true and Staff data doesn't include the staff code needed to work out who the timetable is for 
        /// </summary>
        private bool StaffCodeIsNeededButIsMissingFromImportedData()
        {
            // Only the first TaskSettings row is read; an empty table throws here.
            if (MMCDataset.TaskSettings[0].IndividualTimetables == true)
            {
                if (StaffDataIncludesStaffCode() == true)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// true if staff data includes either staff full name or staff code
        /// </summary>
        private bool StaffDataIncludesStaffCode()
        {
            // SIMS imports are checked for a full name rather than a staff code, and only the
            // first Staff row is inspected, so a table with no rows throws.
            if (MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
            {
                if (MMCDataset.Staff[0].IsFullNameNull() == true)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                if (MMCDataset.Staff[0].IsStaffCodeNull() == true)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
        }

        /// <summary>
        /// verifies that the file extention is the exported timetable format
        /// </summary>
        /// <param name="fileName">name of the file to check</param>
        /// <returns>the csv or xml extension, or an empty string</returns>
        private string FileExtentionFromfileName(string fileName)
        {
            // Only all-lower or all-upper extensions match; a mixed case such as ".Csv" gives an
            // empty string.
            if (fileName.EndsWith(".csv") == true || fileName.EndsWith(".CSV") == true)
            {
                return csvExtension;
            }
            else if (fileName.EndsWith(".xml") == true || fileName.EndsWith(".XML") == true)
            {
                return xmlExtension;
            }
            else
            {
                return string.Empty;
            }
        }
        
        /// <summary>
        /// Appends text to the text box.
        /// </summary>
        /// <param name="textToAdd">New text to add.</param>
        private void AddTextToSummaryBox(string textToAdd)
        {
            txtExchangeActivitySummary.AppendText(textToAdd);
            txtExchangeActivitySummary.AppendText(System.Environment.NewLine);
            // Moving the caret to the end before scrolling keeps the newest line in view.
            txtExchangeActivitySummary.Select(txtExchangeActivitySummary.TextLength, 0);
            txtExchangeActivitySummary.ScrollToCaret();
        }

        #endregion
        //--------------------------------------------------------------------
        #region Closing

        /// <summary>
        /// Form closing event procedure
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void frmManageMultipleCalendars_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The checkbox value is copied into the dataset before saving so that it is kept with
            // the rest of the settings.
            MMCDataset.TaskSettings[0].UseExchange2007 = chkUseExchange2007.Checked;

            //save all the data in case the user chose to save after wizard finnishes
            MMCDataset.SaveACalManagerDataset();
            BasicData.SaveACalDataset();
            aCalTimetable.SaveTimetables(ACalTimetable.TimetableType.SchoolTimetableSessions, false);

            // How the wizard ended is logged only when the user closes the form; other close
            // reasons only flush the log.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                // Reaching the end is checked before the cancel flag, so a finished wizard is
                // logged as finished even if the flag is set.
                if (ACalRef.MmcWizardReachedEnd == true)
                {
                    Log.Record("Wizard closing form.");
                }
                else if (MMC.CancelMmcWizard == true)
                {
                    Log.Record("User clicked Cancel button");
                    Log.BlankLine();
                }
                else
                {
                    Log.Record("User closed wizard.");
                    Log.BlankLine();
                }
            }

            // The log is written on every close, whatever the close reason.
            Log.WriteToFile();
        }

        /// <summary>
        /// Releases the form's components.
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                // Mono's BindingSource goes on following the shared data set once disposed, so a closed wizard's bindings wrote to it at the next run.
                if (Type.GetType("Mono.Runtime") != null)
                    foreach (System.ComponentModel.IComponent component in components.Components) if (component is BindingSource) ((BindingSource)component).RaiseListChangedEvents = false;
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion
        //--------------------------------------------------------------------
        #region Events: buttons, listboxes, etc

        /// <summary>
        /// Cancel button click event
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            // The same button acts as Cancel or as the update action depending on its caption, so
            // this string must match the caption text exactly.
            if (btnCancel.Text == "Import updated timetable")
            {
                UserClickedUpdateButton();
            }
            else
            {
                // Setting this flag does not close the form; the closing handler reads it to log
                // that Cancel was used.
                MMC.CancelMmcWizard = true;
                Log.Record("User cancelled Wizard");
                Log.BlankLine();
            }
        }

        /// <summary>
        /// button mouse leave event
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void btnCancel_MouseLeave(object sender, EventArgs e)
        {
            Cursor.Current = rememberedCursor;
        }

        /// <summary>
        /// button mouse enter event
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void btnCancel_MouseEnter(object sender, EventArgs e)
        {
            // The cursor in use on entry is kept so that leaving the button restores it.
            rememberedCursor = Cursor.Current;
            Cursor.Current = Cursors.Default;
        }

        /// <summary>
        /// Help button click event
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void btnHelp_Click(object sender, EventArgs e)
        {
            ACalHelp.ShowWebPage(currentWebPage);
        }

        /// <summary>
        /// Key pressed inside datagridview
        /// </summary>
        /// <param name="sender">event source</param>
        /// <param name="e">event arguments</param>
        private void staffDataGridView_KeyPress(object sender, KeyPressEventArgs e)
        {
            // An empty string is used when no cell is current or the cell value is null.
            string newValue = staffDataGridView.CurrentCell?.Value?.ToString() ?? string.Empty;

            if (e.KeyChar == '@')
            {
                newValue += "@test.com";
            }
        }
        #endregion
    }
}
