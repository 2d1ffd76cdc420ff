/*
 * Lets the user choose which year is selected, or delete a year, working on the shared years
 * dataset in ACalData. Load binds the grid to that shared dataset and reads it from XML, so ticks
 * in the checkbox column go straight into it. OK saves only when there are changes and then
 * closes. Delete confirms, removes the year's files, categories and rows, then saves. Closing is
 * refused unless exactly one year is ticked or no years remain, and buttonClicked records the last
 * button pressed so that check can word its message.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CyviTia.ACalWinFormLib.Data;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmYears : Form
    {
        public frmYears()
        {
            InitializeComponent();
        }
        private enum button
        {
            Ok,
            Delete,
        }
        /// <summary>
        /// Last button pressed, used to choose the message shown when no year is ticked. Closing by
        /// any other means keeps whatever was last set, which defaults to Ok.
        /// </summary>
        button buttonClicked;

        private void frmYears_Load(object sender, EventArgs e)
        {
            // Replaces the designer's private dataset so the grid edits the shared one that
            // SaveYears is later called on.
            yearsBindingSource.DataSource = ACalData.YearsDataset;
            ACalData.YearsDataset.ReadYearsFromXML();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            buttonClicked = button.Ok;
            if (ACalData.YearsDataset.HasChanges())
            {
                ACalData.YearsDataset.SaveYears();
            }
            
            // Close raises FormClosing, which cancels it unless the selection passes
            // OneYearSelected.
            this.Close();
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            buttonClicked = button.Delete;
            if (!OneYearSelected()) return;

            StringBuilder sb = new StringBuilder();
            // When only one year is left, an extra warning that defaults to Cancel (Button2) comes
            // before the usual Yes/No question.
            if (ACalData.YearsDataset.Years.Count == 1)
            {
                sb.AppendLine("You only have data for one year.");
                sb.AppendLine();
                sb.AppendLine("If you delete it you will have to use the Setup Data form to start again and create data about the academic year you want to use from scratch.");
                sb.AppendLine();
                sb.AppendLine("Click OK to delete the data.");
                
                DialogResult result = MessageBox.Show(sb.ToString(), "Only one year's data", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2);
                if (result == DialogResult.Cancel)
                {
                    return;
                }
            }

            string selectedFileName = ACalData.YearsDataset.SelectedYearFileName();
            string selectedDisplayName = ACalData.YearsDataset.SelectedYearDisplayName();

            // Clears the builder so the one-year warning text is not repeated in the second
            // message.
            sb.Length = 0;
            sb.AppendLine("Do you want to delete the " + selectedDisplayName + " year?");
            sb.AppendLine();
            sb.AppendLine("If you answer Yes the associated data files will also be deleted.");

            DialogResult result1 = MessageBox.Show(sb.ToString(), "Delete " + selectedDisplayName + "?", MessageBoxButtons.YesNo);
            if (result1 == DialogResult.Yes)
            {
                // From now on we will use the Year for the categories.
                string filePath = AddinUtils.Locations.AppDataFolderPath + "\\" + selectedFileName;
                
                // Categories are found by the year's display name, so they are removed while the
                // selected row still exists to supply that name.
                CyviTia.ACalWinFormLib.Logic.ACalCategories.DeleteCategoriesForYear(ACalData.YearsDataset.SelectedYearDisplayName());
                if (System.IO.File.Exists(filePath))
                {
                    System.IO.File.Delete(filePath);
                }

                // Delete the timetable file too. Not wanted after year rollover.
                string timetableFilePath = AddinUtils.Locations.AppDataFolderPath + "\\MyTimetables" + selectedDisplayName + ".xml";
                if (System.IO.File.Exists(timetableFilePath))
                {
                    System.IO.File.Delete(timetableFilePath);
                }
                string createdSessionsFilePath = AddinUtils.Locations.AppDataFolderPath + "\\TimetableSessions" + selectedDisplayName + ".xml";
                if (System.IO.File.Exists(createdSessionsFilePath))
                {
                    System.IO.File.Delete(createdSessionsFilePath);
                }
                
                // OneYearSelected has already ensured only one row is ticked, so this removes that
                // single selected year before saving.
                for (int i = 0; i < ACalData.YearsDataset.Years.Count; i++)
                {
                    if (ACalData.YearsDataset.Years[i].Selected)
                    {
                        ACalData.YearsDataset.Years[i].Delete();
                    }
                }
                ACalData.YearsDataset.SaveYears();
            }
        }

        private void frmYears_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (!OneYearSelected())
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Returns true when the dataset has no years or exactly one is ticked. Otherwise it shows
        /// a message and returns false, which blocks both deleting and closing. With none ticked,
        /// the wording depends on buttonClicked.
        /// </summary>
        private bool OneYearSelected()
        {
            if (ACalData.YearsDataset.Years.Count > 0)
            {
                int numberSelected = ACalData.YearsDataset.CountOfSelectedYears();
                if (numberSelected == 0)
                {
                    string msg = String.Empty;
                    switch (buttonClicked)
                    {
                        case button.Ok:
                            msg = "You cannot leave this form without a year left as selected. ";
                            break;
                        case button.Delete:
                            msg = "Select a year to delete.";
                            break;
                        default:
                            break;
                    }

                    MessageBox.Show(msg);
                    return false;
                }
                else if (numberSelected>1)
                {
                    MessageBox.Show("You can only select one year.");
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else
            {
                return true;
            }
        }
    }
}
