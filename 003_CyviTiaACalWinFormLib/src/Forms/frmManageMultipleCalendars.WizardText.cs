/*
 * Builds the heading and instruction text shown at the top of the multi-calendar wizard for
 * whichever step currentStep names. It reads the import-source code, mode flags and row counts
 * from MMCDataset and from the form's own controls. SetWizardTextAndHeight writes the result into
 * lblWizardStepTitle and lblWizardInstructions and, for most steps, sets a matching panTopHeight
 * value; five TT-update steps hand the whole job to their own SetText methods instead.
 * SetWizardWindowTitle is the caption counterpart and acts only for three timetable-update steps.
 * Both read currentStep, so it must already hold the new step when either is called, and a step
 * with no case or an empty case keeps whatever the previous step left.
 */
using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Linq;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;
using static CyviTia.ACalWinFormLib.Data.ACalData;

namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmManageMultipleCalendars : Form

    {
        #region Callable functions
        /// <summary>
        /// Picks one switch section from currentStep and builds that step's text with
        /// StringBuilder. Each AppendLine() with no argument makes a blank line between paragraphs,
        /// while Append carries on in the same paragraph. The finished string goes to
        /// lblWizardInstructions.Text in a single assignment near the end of the section. Only one
        /// section runs per call, so labels and panTopHeight keep the values from earlier calls
        /// wherever a section does not set them.
        /// </summary>
        private void SetWizardTextAndHeight()
        {
            // This is read once per call, before any step is chosen. Every step, including the
            // ones that never use it, therefore needs TaskSettings to have a first row and an
            // ImportFrom value that Trim can be called on. Because of the trim, a stored "NT "
            // still matches "NT" wherever IEFromDatabase is compared, but comparisons that read
            // TaskSettings[0].ImportFrom directly see the untrimmed value.
            string IEFromDatabase = (MMCDataset.TaskSettings[0].ImportFrom).Trim();
            // This builder is shared by the sections that do not declare their own. It is created
            // new on every call, so it is empty when any section starts; the strbTemp.Length = 0
            // lines clear it again, and sections without that line still begin empty.
            StringBuilder strbTemp = new StringBuilder();

            // Locals declared in any switch section share the scope of the whole switch block.
            // That is why each section with its own builder needs a distinct name, giving
            // strbTemp1 to strbTemp11.
            switch (currentStep)
            {
                case WizardStep.TaskChoices:
                    lblWizardStepTitle.Text = "Selecting appointment types to create " ;

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("This wizard will take you through the steps needed to create appointments in the calendars of colleagues.");
                    strbTemp.AppendLine();

                    // Establish the height of the text panel according to whether there are data to be re-used from before
                    panTopHeight = 100;
                    // Each of the two blocks adds one paragraph and 25 to the height. The result
                    // is 100 with no saved data, 125 with either staff rows or timetable rows, and
                    // 150 with both.
                    if (MMCDataset.Staff.Count > 0)
                    {
                        strbTemp.AppendLine("You have loaded details of " + MMCDataset.Staff.Count.ToString() + " staff. (You can edit or reload.)");
                        strbTemp.AppendLine();
                        panTopHeight = panTopHeight + 25;
                    }
                    if (MMCDataset.Timetable.Count > 0)
                    {
                        // Only the first TimetableMappings row is read, so whenever Timetable has
                        // rows there must also be a mapping row for the [0] access to return.
                        // ToLongDateString formats with the current culture, so the date wording
                        // follows the user's regional settings.
                        strbTemp.AppendLine("You imported timetable data on " + MMCDataset.TimetableMappings[0].LastImported.ToLongDateString() + ". (You can reload or update.)");
                        strbTemp.AppendLine();
                        panTopHeight = panTopHeight + 25;
                    }

                    strbTemp.AppendLine("First select the items for which you want to create appointments.");
                    lblWizardInstructions.Text = strbTemp.ToString();

                    break;


                case WizardStep.ChooseWhetherToLoginToMIS:
                    // The title shows the raw, untrimmed ImportFrom value, while the body text
                    // below is the same whatever that value is. The height of 250 is fixed for
                    // this step.
                    lblWizardStepTitle.Text = "Loading data directly from " + MMCDataset.TaskSettings[0].ImportFrom;

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("You have selected to import data from the Engage management information system.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("There are now two choices. The simplest is to import data directly from the database.");
                    strbTemp.AppendLine();
                    // Append keeps this sentence and the next in one paragraph; the same pattern
                    // joins the file-import sentences further down.
                    strbTemp.Append("To do this you will need to enter the connection details in the boxes below. ");
                    strbTemp.AppendLine("When you click Next ACal will log-in to Engage and import both the staff and timetable data.");
                    strbTemp.AppendLine();
                    strbTemp.Append("Alternatively, you can opt to import files. ");
                    strbTemp.Append("In this case you will be asked to navigate in turn to timetable and staff files ");
                    strbTemp.Append("that you have exported from Engage using the stored procedures 'export_TimeTableData' and 'export_StaffEmailList'.");
                    strbTemp.AppendLine("When you click Next you will be asked to navigate to the exported file with timetable data.");
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTopHeight = 250;
                    break;


                // Nothing is set for this step, so the title, the text and panTopHeight all stay
                // as the previous step left them.
                case WizardStep.LocateTimetableDataFile:


                    break;

                case WizardStep.Staff_ShowInstructionsForLocatingDataFile:
                    lblWizardStepTitle.Text = "Locating staff data";
                    StringBuilder strbTemp1 = new StringBuilder();
                    // The && short-circuits, so StaffCodeIsNeededButIsMissingFromImportedData is
                    // called only when staff rows exist. With no staff loaded, the general
                    // explanation in the else branch is shown instead.
                    if (MMCDataset.Staff.Count > 0 && StaffCodeIsNeededButIsMissingFromImportedData())
                    {
                        strbTemp1.AppendLine("You have already imported staff details but these do not include the staff code needed to link them to the timetable data you want to import.");
                        strbTemp1.AppendLine();
                        strbTemp1.AppendLine("You need to import staff again from a file that includes both the email and staff code.");

                    }
                    else
                    {
                        strbTemp1.AppendLine("You need to import staff data if you want to work on in the calendars of multiple staff.");
                        strbTemp1.AppendLine();
                        strbTemp1.AppendLine("Their email addresses are needed to simplify sending data to other Academic Calendar users or to make appointments directly to their Exchange accounts.");
                        // This section reads the form's individualTimetablesCheckBox, whereas the
                        // heading-mapping step reads the stored TaskSettings IndividualTimetables
                        // flag. The two steps therefore give matching advice only while the
                        // checkbox and the setting hold the same value.
                        if (individualTimetablesCheckBox.Checked)
                        {
                            strbTemp1.AppendLine();
                            // This compares the untrimmed ImportFrom. Only "NT" and "SIMS" get the
                            // short staff-code sentence; "KJ", "Other", an empty value and any
                            // other code get the longer code-or-ID sentence.
                            if (MMCDataset.TaskSettings[0].ImportFrom == "NT" || MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
                            {
                                strbTemp1.AppendLine("You also need the two or three-letter staff code which is used to link to timetable files.");
                            }
                            else
                            {
                                strbTemp1.AppendLine("If you want to import timetable details and make appointments with them you also need the staff code and/or staff ID number that is used in the timetable" +
                                    " data file to indicate the teacher for each period.");
                            }
                        }
                    }
                    // Every branch above reaches this point, so the closing prompt and the fixed
                    // height of 225 apply whichever explanation was chosen.
                    strbTemp1.AppendLine();
                    strbTemp1.AppendLine("Click Next to locate the file.");
                    lblWizardInstructions.Text = strbTemp1.ToString();
                    panTopHeight = 225;
                    break;


                // This step asks the user to tick columns in the loaded staff file. The prompt
                // depends first on the checkbox and then on the trimmed import code.
                case WizardStep.Staff_IdentifyWhichDataFileHeadingsToUse:
                    lblWizardStepTitle.Text = "Identifying staff data headings";

                    strbTemp.Length = 0;
                    // openFileDialog1.FileName holds the path of whichever file was last picked in
                    // that dialog, so the sentence names the staff file only if that was the most
                    // recent pick.
                    strbTemp.AppendLine("You have loaded the file " + openFileDialog1.FileName + ".");
                    strbTemp.AppendLine();
                    strbTemp.Append("The box below shows the data headings that are used in that file, ");
                    strbTemp.AppendLine("with an example of the data in brackets.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("Indicate the elements of the data that you need to import. ACal will tick the relevant boxes it can identify but you will need to check this. ");
                    // Every branch with individual timetables sets the height to 280, and the
                    // branch without them sets it to 300.
                    if (individualTimetablesCheckBox.Checked)
                    {
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("Tick the one that indicates the email address.");
                        strbTemp.AppendLine();
                        // This uses the trimmed code. "NT" and "KJ" share the initials prompt
                        // here, unlike the staff-instructions step, where "KJ" falls into the
                        // general sentence. "SIMS" asks for the full name, and every other value,
                        // an empty one included, asks for initials or ID.
                        if (IEFromDatabase == "NT" || IEFromDatabase == "KJ")
                        {

                            strbTemp.AppendLine("Also tick the one that indicates the staff member's initials or letter code.");
                            panTopHeight = 280;
                        }
                        else if (IEFromDatabase == "SIMS")
                        {
                            strbTemp.AppendLine("Also tick the one that indicates the staff full name. SIMS will use it to identify the correct timetable data.");
                            panTopHeight = 280;
                        }
                        else
                        {
                            strbTemp.Append("Also tick either the one that indicates the staff member's initials/letter-code ");
                            strbTemp.AppendLine("or the one that indicates their ID number. If in doubt tick both.");
                            strbTemp.AppendLine();
                            strbTemp.AppendLine("One of these will be used by the timetabling system to link staff records with the timetable.");
                            panTopHeight = 280;
                        }
                    }
                    else
                    {
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("Tick the one that indicates the Email Address.");
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("If you are likely to import timetable details later you should also choose full name for SIMS  or staff code for some other systems.");
                        panTopHeight = 300;
                    }
                    // This is the shared ending for all the branches above.
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("Then click Next.");
                    lblWizardInstructions.Text = strbTemp.ToString();
                    break;


                case WizardStep.Staff_MapStaffDataHeadings:
                    lblWizardStepTitle.Text = "Linking staff file headings";

                    StringBuilder strbTemp2 = new StringBuilder();
                    strbTemp2.AppendLine("Now you need to tell Academic Calendar how the headings on the data you are importing link to Academic Calendar's own data headings. They may or may not be the same.");
                    strbTemp2.AppendLine();
                    strbTemp2.AppendLine("Academic Calendar will identify them automatically if it can but you will need to check it.");
                    strbTemp2.AppendLine();
                    strbTemp2.AppendLine("Use the first drop-down box to select the column heading from your file that indicates the email address.");
                    strbTemp2.AppendLine();
                    // This reads the stored setting, not the checkbox. "NT" and "SIMS" each name
                    // the single linking column to choose, while any other code, "KJ" included,
                    // gets the generic sentence about the remaining drop-downs.
                    if (MMCDataset.TaskSettings[0].IndividualTimetables)
                    {
                        if (MMCDataset.TaskSettings[0].ImportFrom == "NT")
                        {
                            strbTemp2.AppendLine("Then do the same to indicate the heading for the Staff or Teacher letter code as Nova-T and TimeTabler use this to link to staff details. ");
                        }
                        else if (MMCDataset.TaskSettings[0].ImportFrom == "SIMS")
                        {
                            strbTemp2.AppendLine("Then do the same to indicate the heading for the Staff Full Name as SIMS uses this to link timetable to staff details. ");
                        }
                        else
                        {
                            strbTemp2.AppendLine("Then, if appropriate, use the other two to indicate the staff code and ID columns.");
                        }
                    }
                    else
                    {
                        strbTemp2.AppendLine("If you are not importing individual timetable details you do not need any other details.");
                    }
                    strbTemp2.AppendLine();
                    strbTemp2.AppendLine("Finally click the Next button to save the links.");

                    lblWizardInstructions.Text = strbTemp2.ToString();
                    panTopHeight = 250;
                    break;


                // This section is empty, like the timetable-file step, so nothing on the panel
                // changes.
                case WizardStep.Staff_LocateStaffDataFile:


                    break;


                // Both steps show the same grid text, so the wording has to suit freshly imported
                // staff as well as staff being reviewed.
                case WizardStep.Staff_Show:
                case WizardStep.Staff_Import:
                    lblWizardStepTitle.Text = "Staff data";

                    StringBuilder strbTemp3 = new StringBuilder();
                    strbTemp3.AppendLine("This is the staff data that has been imported.");
                    strbTemp3.AppendLine();
                    strbTemp3.AppendLine("If appropriate, you can edit it, adding or deleting as necessary.");
                    strbTemp3.AppendLine();
                    // The two mode checks are independent ifs. In Create mode the sentence depends
                    // on the stored IndividualTimetables flag, and in Delete mode the
                    // tick-to-delete sentence is added. In any other mode, such as UpdateTT,
                    // neither sentence is added and the text goes straight to the closing lines.
                    if (MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        if (MMCDataset.TaskSettings[0].IndividualTimetables)
                        {
                            strbTemp3.AppendLine("You will be able to select individual staff after importing or reviewing timetable details.");
                        }
                        else
                        {
                            strbTemp3.AppendLine("Tick the boxes of the staff in whose calendars you want to create appointments.");
                        }
                    }
                    if (MMC.SelectedActionMode == MMC.ActionMode.Delete)
                    {
                        strbTemp3.AppendLine("Tick the boxes of the staff in whose calendars you want to delete appointments.");
                    }
                    strbTemp3.AppendLine();
                    strbTemp3.AppendLine("When you have made all necessary changes click the Next button.");
                    strbTemp3.AppendLine();
                    strbTemp3.AppendLine("To re-import the data click the Back button.");
                    lblWizardInstructions.Text = strbTemp3.ToString();
                    panTopHeight = 170;
                    break;


                case WizardStep.ShowInstructionsForLocatingTimetableData:
                    // In UpdateTT mode this step is handed to
                    // SetTextForTTUpdatesInstructionForLocatingFile, the same method the
                    // TTUpdateInstructionsForLocatingFile step uses. The break inside the if
                    // leaves the whole switch, so none of the generic text below runs.
                    if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
                    {
                        SetTextForTTUpdatesInstructionForLocatingFile();
                        break;
                    }

                    lblWizardStepTitle.Text = "Locating timetable data";

                    strbTemp.Length = 0;

                    // The opening sentence is chosen from the trimmed code. "KJ", "SIMS" and "NT"
                    // each get their own sentence, while "Other", an empty code and any unknown
                    // value fall to the generic one.
                    switch (IEFromDatabase)
                    {
                        case "KJ":
                            strbTemp.AppendLine("Next, locate the data file which you exported from the TimeTabler program.");
                            break;
                        case "SIMS":
                            strbTemp.AppendLine("Next, locate the timetable data file which you exported from SIMS.");
                            break;
                        case "NT":
                            strbTemp.AppendLine("Next, locate the data file which you extracted from NOVA-T.");
                            break;
                        default:
                            strbTemp.AppendLine("Next, locate the data file which contains the timetable information.");
                            break;
                    }
                    strbTemp.AppendLine();
                    strbTemp.Append("Academic Calendar will then analyse it and display the data headings it uses so you can confirm whether this is the right file or not. ");
                    // Trim never returns null, so this is true only when ImportFrom was empty or
                    // all whitespace. In that case a hint about where such a file usually comes
                    // from is added.
                    if (string.IsNullOrEmpty(IEFromDatabase))
                    {
                        strbTemp.AppendLine("It is usually exported from your timetabling system or management information system.");
                    }
                    strbTemp.AppendLine();
                    // Only the exact string "Other" asks the user to choose a file layout; every
                    // other code gets just the locate-file prompt. The comparison is
                    // case-sensitive, so "other" would take the else branch.
                    if (IEFromDatabase == "Other")
                    {
                        strbTemp.AppendLine("You need to indicate the way the data is laid out in this file as it will affect the way Academic Calendar needs to process it.");
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("Choose one of the options and then click the Next button.");
                    }
                    else
                    {
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("Click Next to locate the file.");
                    }
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTopHeight = 250;
                    break;


                case WizardStep.IdentifyWhichTimetableDataFileHeadingsToUse:
                    lblWizardStepTitle.Text = "Identifying timetable data headings";


                    // The inner switch has no default section. For any layout other than these
                    // three, the title above changes but the instruction text and the height keep
                    // the previous step's values.
                    switch (timetableImportLayout)
                    {

                        // The line-per-staff and line-per-lesson layouts share their first
                        // paragraphs. They differ only in the second heading asked for (the first
                        // timetabled session here, the session name in the next section) and in
                        // height, 250 against 300.
                        case TimetableFileLayout.CSVOneLinePerMemberOfStaff:
                            strbTemp.Length = 0;
                            strbTemp.AppendLine("The first line of the data file you located should contain the headings for all the columns of data.");
                            strbTemp.AppendLine();
                            strbTemp.AppendLine("You need to identify two of them using the drop down boxes beneath.");
                            strbTemp.AppendLine();
                            strbTemp.Append("First identify the heading for the Staff Code that will be used to link this data to the staff data you have already imported. ");
                            strbTemp.Append("Note that if there is no heading in the data cell its number will be used instead ");
                            strbTemp.AppendLine("and there will be an example in brackets after the number to help you decide if this is the staff code column. ");
                            strbTemp.AppendLine();
                            strbTemp.AppendLine("Then identify the heading for the first timetabled session of the timetable cycle.");
                            strbTemp.AppendLine();
                            strbTemp.AppendLine("Then click Next.");
                            lblWizardInstructions.Text = strbTemp.ToString();
                            panTopHeight = 250;
                            break;

                        case TimetableFileLayout.CSVOneLinePerLesson:
                            StringBuilder strbTemp4 = new StringBuilder();
                            strbTemp4.AppendLine("The first line of the data file you located should contain the headings for all the columns of data.");
                            strbTemp4.AppendLine();
                            strbTemp4.AppendLine("You need to identify two of them using the drop down boxes beneath.");
                            strbTemp4.AppendLine();
                            strbTemp4.Append("First identify the heading for the Staff Code that will be used to link this data to the staff data you have already imported. ");
                            strbTemp4.Append("Note that if there is no heading in the data cell its number will be used instead ");
                            strbTemp4.AppendLine("and there will be an example in brackets after the number to help you decide if this is the staff code column. ");
                            strbTemp4.AppendLine();
                            strbTemp4.AppendLine("Then identify the heading for the session name.");
                            strbTemp4.AppendLine();
                            strbTemp4.AppendLine("Then click Next.");

                            lblWizardInstructions.Text = strbTemp4.ToString();
                            panTopHeight = 300;
                            break;

                        // The XML layout asks for four ticked items instead of two drop-downs and
                        // uses the tallest height of this step, 340.
                        case TimetableFileLayout.XML:
                            StringBuilder strbTemp5 = new StringBuilder();

                            strbTemp5.AppendLine("You have loaded the file " + openFileDialog1.FileName + ".");
                            strbTemp5.AppendLine();
                            strbTemp5.Append("The box below shows the data headings that are used in that file, ");
                            strbTemp5.AppendLine("with an example of the data in brackets.");
                            strbTemp5.AppendLine();

                            strbTemp5.Append("Identify the data items you need by ticking four boxes. ");
                            strbTemp5.AppendLine("The names may not be the same as Academic Calendar uses. Look for the best match.");
                            strbTemp5.AppendLine();
                            strbTemp5.AppendLine("Teacher: the letter code which matches to one in the staff file you have imported");
                            strbTemp5.AppendLine();
                            strbTemp5.AppendLine("Session or Period: the name or code number of the period and day");
                            strbTemp5.AppendLine();
                            strbTemp5.AppendLine("Lesson or class: the subject line of the appointment and usually indicates the lesson subject and teaching group.");
                            strbTemp5.AppendLine();
                            strbTemp5.AppendLine("Location or Room: the name or number of the room.");
                            strbTemp5.AppendLine();
                            strbTemp5.AppendLine("Then click Next.");
                            lblWizardInstructions.Text = strbTemp5.ToString();
                            panTopHeight = 340;
                            break;
                    }
                    // Leaves the outer switch after whichever inner layout section ran.
                    break;


                case WizardStep.MapTimetableDataHeadings:
                    lblWizardStepTitle.Text = "Matching imported data headings to Academic Calendar";
                    StringBuilder strbTemp6 = new StringBuilder();

                    strbTemp6.AppendLine("Use the drop -down boxes to select the heading from the imported file that matches each of the headings used by Academic Calendar.");
                    strbTemp6.AppendLine();
                    strbTemp6.AppendLine("Then click Next button.");

                    lblWizardInstructions.Text = strbTemp6.ToString();
                    // The text and the height of 150 are fixed whatever the layout or import code.
                    panTopHeight = 150;
                    break;


                case WizardStep.MatchImportSessionNamesWithACalSessionNames:
                    lblWizardStepTitle.Text = "Matching sessions in ACal to imported Data";
                    StringBuilder strbTemp7 = new StringBuilder();

                    strbTemp7.AppendLine("It is necessary to check that the sessions times, as defined in the imported timetable data, match the sessions already defined in ACal.");
                    strbTemp7.AppendLine();
                    strbTemp7.AppendLine("The match could change if you import fresh timetable details or if you change the Session details on ACal's Setup Data pages.");
                    strbTemp7.AppendLine();
                    strbTemp7.AppendLine("Below are the sessions defined in Academic Calendar. The right-hand column contains the names of the sessions from the imported data.");
                    strbTemp7.AppendLine();
                    // Append keeps this sentence in the same paragraph as the following
                    // AppendLine, whose text starts with its own space.
                    strbTemp7.Append("If they do not match up, the most likely explanation is that on the Setup Data form's Sessions tab you do not have the right number sessions " +
                        "marked as timetabled. ");
                    strbTemp7.AppendLine(" To check this leave the wizard by clicking the Close button at the top right and go to the Setup Data form.");
                    strbTemp7.AppendLine();
                    strbTemp7.AppendLine("Alternatively, you may be able to use the drop-downs to make corrections, if appropriate.");
                    strbTemp7.AppendLine();
                    strbTemp7.AppendLine("Click Help for more details.");
                    lblWizardInstructions.Text = strbTemp7.ToString();
                    panTopHeight = 300;
                    break;

                case WizardStep.ShowTimetable:
                    // Create and UpdateTT are checked one after the other. In any other
                    // mode, such as Delete, this step leaves the title and text unchanged.
                    if (MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        lblWizardStepTitle.Text = "Timetable data";

                        // The Rows.Count check guards the [0] reads below. With no mapping row,
                        // the source sentence is skipped and the text begins with a blank line.
                        if (MMCDataset.TimetableMappings.Rows.Count > 0)
                        {
                            strbTemp.Append("This is the timetable data imported from ");
                            // Path.GetFileName removes the folder, so a full path ending in tt.csv
                            // shows only "tt.csv".
                            strbTemp.Append(Path.GetFileName(MMCDataset.TimetableMappings[0].FileName));
                            // This checks for the same day by comparing both dates as long date
                            // strings in the current culture. For example, an import at 09:30
                            // today reads "from tt.csv today at" plus the short time. An import
                            // yesterday reads "on", then the long date, then "at" and the short
                            // time.
                            if (MMCDataset.TimetableMappings[0].LastImported.ToLongDateString() == DateTime.Today.ToLongDateString())
                            {
                                strbTemp.Append(" today");
                            }
                            else
                            {
                                strbTemp.Append(" on " + MMCDataset.TimetableMappings[0].LastImported.ToLongDateString());
                            }
                            strbTemp.AppendLine(" at " + MMCDataset.TimetableMappings[0].LastImported.ToShortTimeString());
                        }
                        strbTemp.AppendLine();

                        // TimetableHasCreatedItems chooses between two kinds of advice. If it
                        // returns true, the text describes the updated-import button; otherwise it
                        // gives the edit-and-continue instructions and the Status column note.
                        if (MMCDataset.TimetableHasCreatedItems() == true)
                        {
                            strbTemp.Append("If your timetable has been changed and you have used ACal to make appointments, some of which are now out of date, you can click the 'Import Updated Timetable' button to load the new timetable details. ");
                            strbTemp.AppendLine("ACal will compare the new timetable to the current one and work out what changes need to be made in Outlook.");
                        }
                        else
                        {
                            strbTemp.AppendLine("If appropriate, you can edit it, adding or deleting as necessary.");
                            strbTemp.AppendLine();

                            strbTemp.AppendLine("The Status column shows whether the member of staff has timetable entries that have not yet been created in Outlook.");
                            strbTemp.AppendLine();
                            strbTemp.AppendLine("When you have made all necessary changes click the Next button.");
                        }
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("To select a different file to import click the Back button.");
                        lblWizardInstructions.Text = strbTemp.ToString();
                        panTopHeight = 225;
                    }
                    // The UpdateTT text appends to the same builder. In that mode the
                    // Create block above has not run, so the builder is still empty.
                    if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
                    {
                        lblWizardStepTitle.Text = "Timetable Updates";
                        strbTemp.AppendLine("ACal is now processing the data in the updated file you have just loaded.");
                        strbTemp.AppendLine();
                        strbTemp.AppendLine("The old timetable data is being compared to the new and changes noted.");
                        lblWizardInstructions.Text = strbTemp.ToString();
                        panTopHeight = 150;
                    }
                    break;

                // The height starts at 180. Only in UpdateTT mode is the status-column paragraph
                // added and the height raised to 230; Create and the other modes keep 180.
                case WizardStep.ShowAndSelectStaffWithTTDetails:

                    lblWizardStepTitle.Text = "Select Staff";
                    panTopHeight = 180;
                    strbTemp.AppendLine("You can now select the staff for whom you want to create Outlook appointments.");
                    strbTemp.AppendLine();
                    if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
                    {
                        strbTemp.AppendLine("The staff grid now has a column indicating whether the person has timetable entries for which Outlook appointments have not yet been made.");
                        strbTemp.AppendLine();
                        panTopHeight = 230;
                    }
                    strbTemp.AppendLine("Selected staff with are shown green if they have all the necessary details.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("The email address is shown red if it is incorrectly formated or missing.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("Click Next when ready.");
                    lblWizardInstructions.Text = strbTemp.ToString();
                    break;


                // The text and the height of 250 are fixed; nothing here depends on the dataset or
                // the mode.
                case WizardStep.SetDateRange:
                    lblWizardStepTitle.Text = "Set date range";

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("Define the period for which the timetable appointments will be created.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("This will normally be for the whole academic year, but may not be.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("If you select a FROM term its start date will be used. If you select a TO term its end date will be used.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("For both the From and To entries you can select a term or enter a specific date.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("Click Next when the dates have been entered.");
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTopHeight = 250;

                    break;


                case WizardStep.DeployByEmail:
                    lblWizardStepTitle.Text = "About to send emails with Data";

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("You are about to create emails to send the relevant data to the staff you have selected, who should have Academic Calendar software installed.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("On the next screen you will be able to confirm the items to be sent and preview the message the recipient will see.");
                    strbTemp.AppendLine();
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTaskChoices.Height = 250;

                    break;

                case WizardStep.ConnectToOffice365:
                    lblWizardStepTitle.Text = "Connecting to Office 365";

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("The Office 365 Log in dialog will now be shown.");
                    strbTemp.AppendLine();
                    strbTemp.AppendLine();
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTaskChoices.Height = 250;
                    break;

                case WizardStep.Exchange_ShowLoginForConnecting:
                    lblWizardStepTitle.Text = "Connect to Exchange";
                    StringBuilder strbTemp8 = new StringBuilder();

                    strbTemp8.AppendLine("Log on or to your Exchange server.");
                    strbTemp8.AppendLine();
                    strbTemp8.AppendLine("This will work for any version from Exchange 2010 onwards, including Office 365");
                    strbTemp8.AppendLine("(assuming that is correctly configured for Auto-discover).");
                    strbTemp8.AppendLine();
                    strbTemp8.AppendLine("To use Exchange 2007 see click the Show Options button and select the tick box. ");
                    strbTemp8.AppendLine("(Exchange 2007 does not have the ability to add colour coding to categories.)");

                    lblWizardInstructions.Text = strbTemp8.ToString();
                    panTopHeight = 200;
                    break;


                case WizardStep.Exchange_AlreadyConnected:
                    lblWizardStepTitle.Text = "Connected to Exchange";
                    StringBuilder strbTemp9 = new StringBuilder();

                    strbTemp9.AppendLine("You are currently connected to Exchange Server.");
                    strbTemp9.AppendLine();
                    // Three separate mode checks follow. In any mode other than Create, UpdateTT
                    // or Delete, only the "currently connected" sentence is shown.
                    if (MMC.SelectedActionMode == MMC.ActionMode.Create)
                    {
                        strbTemp9.AppendLine("Click Next to make the selected appointments for the selected staff.");
                    }
                    if (MMC.SelectedActionMode == MMC.ActionMode.UpdateTT)
                    {
                        strbTemp9.AppendLine("Click Next to make the selected updates for the selected staff.");
                    }
                    if (MMC.SelectedActionMode == MMC.ActionMode.Delete)
                    {
                        strbTemp9.AppendLine("Click Next to define what you want to delete.");
                    }
                    lblWizardInstructions.Text = strbTemp9.ToString();
                    panTopHeight = 150;
                    break;


                case WizardStep.MakeAppointments:
                    // optDeployToOffice365 chooses only the title wording. The instruction text is
                    // cleared and the height is set to 50, the smallest value used here.
                    if (optDeployToOffice365.Checked)
                    {
                        lblWizardStepTitle.Text = "Making appointments in Office 365 (green = connected)";
                    }
                    else
                    {
                        lblWizardStepTitle.Text = "Making appointments in Exchange";
                    }
                    lblWizardInstructions.Text = string.Empty;
                    panTopHeight = 50;
                    break;


                case WizardStep.IntroToDelete:
                    lblWizardStepTitle.Text = "Deleting appointments";

                    StringBuilder strbTemp10 = new StringBuilder();

                    strbTemp10.AppendLine("ACal can delete appointments on Office365/Exchange if they match your criteria.");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("Before appointments can be deleted you must specify:");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("     the users from whose calendars the appointments are to be deleted;");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("     the category of appointments to delete ");
                    strbTemp10.AppendLine("     and/or ");
                    strbTemp10.AppendLine("     any text that might be in the subject line of the appointment;");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("     The time span within which the search for items to delete will be applied.");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("You can opt to confirm each deletion individually or let ACal go ahead and delete the lot.");
                    strbTemp10.AppendLine("(The deleted appointments will be moved to the user's Deleted Items folder.)");
                    strbTemp10.AppendLine();
                    strbTemp10.AppendLine("Press Next and you will be guided through setting this up.");

                    lblWizardInstructions.Text = strbTemp10.ToString();
                    panTopHeight = 300;
                    break;


                // This text is fixed. The filters entered on this step are read back by the
                // ConfirmDeletion section from categoryComboBox and txtSearchText.
                case WizardStep.SpecifyDeleteFilters:
                    lblWizardStepTitle.Text = "Specifying what to delete";
                    StringBuilder strbTemp11 = new StringBuilder();

                    strbTemp11.AppendLine("You can delete appointments that match a category. The drop-down list shows all the categories that are relevant to all users.");
                    strbTemp11.AppendLine();
                    strbTemp11.AppendLine("You can delete appointments that have certain words or letter sequences in their subjects. Enter the search");
                    strbTemp11.AppendLine();
                    strbTemp11.AppendLine("Use the tick box to show whether you want ACal to ignore the case of letters when searching.");

                    lblWizardInstructions.Text = strbTemp11.ToString();
                    panTopHeight = 250;
                    break;


                case WizardStep.ConfirmDeletion:
                    lblWizardStepTitle.Text = "Confirm what you are about to delete";

                    strbTemp.Length = 0;
                    strbTemp.AppendLine("Academic Calendar is about to delete any appointment which: ");
                    strbTemp.AppendLine();

                    // A criterion line is added only when its control is non-empty. With no
                    // category and no search text, the summary lists just the date range, the
                    // staff count and the confirmation note. For example, category "Exams" and
                    // search "mock" with IgnoreCaseInSearch true give a category line, a subject
                    // line and the ignore-case sentence.
                    if (categoryComboBox.Text != string.Empty)
                    {
                        strbTemp.AppendLine("     Has the category " + categoryComboBox.Text);
                        strbTemp.AppendLine();
                    }

                    if (txtSearchText.Text != string.Empty)
                    {
                        strbTemp.AppendLine("     Has '" + txtSearchText.Text + "' in its subject line.");
                        if (MMCDataset.TaskSettings[0].IgnoreCaseInSearch == true)
                        {
                            strbTemp.AppendLine("The case of the characters will be ignored.");
                        }
                        else
                        {
                            strbTemp.AppendLine("The case of the characters must match.");
                        }
                        strbTemp.AppendLine();
                    }

                    // The date range and the ConfirmDeletions choice come from the stored
                    // TaskSettings row, not from the form's controls. They therefore show whatever
                    // was saved into that row before this step.
                    strbTemp.AppendLine("     Is in the period from " + MMCDataset.TaskSettings[0].UpdateFrom.ToShortDateString()
                        + " to " + MMCDataset.TaskSettings[0].UpdateTo.ToShortDateString() + ".");
                    strbTemp.AppendLine();

                    // StaffSelectedCount supplies the number. A count of zero still produces the
                    // line, which then reads "For each of 0 selected staff."
                    strbTemp.AppendLine("     For each of " + MMCDataset.StaffSelectedCount().ToString() + " selected staff.");
                    strbTemp.AppendLine();

                    if (MMCDataset.TaskSettings[0].ConfirmDeletions == true)
                    {
                     strbTemp.AppendLine("You will be asked to confirm each deletion and you will be able to cancel the deletion process.");
                    }
                    else
                    {
                       strbTemp.AppendLine("You will not be asked to confirm each deletion.");
                    }
                    strbTemp.AppendLine();
                    strbTemp.AppendLine("Click Next to proceed or Back to change these settings.");
                    lblWizardInstructions.Text = strbTemp.ToString();
                    panTopHeight = 250;
                    break;


                // Besides clearing the instructions and setting panTopHeight to 50, this section
                // is the only one here that sets the title label's own Height.
                case WizardStep.DeleteFromExchange:
                    if (optDeployToOffice365.Checked)
                    {
                        lblWizardStepTitle.Text = "Deleting appointments from Office 365";
                    }
                    else
                    {
                        lblWizardStepTitle.Text = "Deleting appointments from Exchange";
                    }

                    lblWizardInstructions.Text = "";
                    lblWizardStepTitle.Height = 50;
                    panTopHeight = 50;
                    break;


                // This and the following TT-update steps are delegated whole. Any title, text or
                // height they show is set by the named method, and this method adds nothing.
                case WizardStep.TTUpdateShowInstructions:
                    TTUpdateShowInstructionsSetText();
                    break;


                case WizardStep.TTUpdateShowTimetableOptions:
                    TTUpdateShowTimetableOptionsSetText();
                    break;


                case WizardStep.TTUpdateInstructionsForLocatingFile:
                    SetTextForTTUpdatesInstructionForLocatingFile();
                    break;

                case WizardStep.TTUpdateShowTTWithChanges:
                    TTUpdateInProgessSetText();
                    break;
                case WizardStep.TTUpdateShowStaffWithChangesForSelection:
                    TTUpdateShowStaffWithChangesForSelectionSetText();
                    break;


                // A no-op section, like the other empty ones.
                case WizardStep.TTUpdateLocateFile:
                    break;
            }
        }

        /// <summary>
        /// Changes the window caption only for the three timetable-update steps below, by calling
        /// SetWindowTextAsCurrentTimetableFileDetails. For every other step the caption is left
        /// alone, so a caption set during those steps stays in place after the wizard moves on.
        /// </summary>
        private void SetWizardWindowTitle()
        {
            switch (currentStep)
            {
                case WizardStep.TTUpdateShowTimetableOptions:
                case WizardStep.TTUpdateShowTTWithChanges:
                case WizardStep.TTUpdateShowStaffWithChangesForSelection:

                    SetWindowTextAsCurrentTimetableFileDetails();
                    break;
            }
        }
        #endregion
    }
}
