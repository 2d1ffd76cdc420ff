/*
 * Part of the data setup form that walks the user through a calendar setup wizard. It adds missing
 * timetable categories, and it shows or hides tab pages one by one, keeping hidden pages in
 * hiddenPages. It edits the year options: start date, year name, first day of the week, which
 * weekdays are timetabled, and either a two-week timetable or a day-count cycle. It also fills in
 * default values for rows in the terms grid and checks them. The year option handlers are
 * connected when the Years tab is entered and removed when it is left, so those two calls must
 * stay paired. Edits set blnDaysWithSessionsMayNeedChanging, and dtLastDateAbove carries the last
 * accepted term end date forward to the next new term row.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using CyviTia.AddinUtils;


using CyviTia.ACalWinFormLib.Data;
using CyviTia.ACalWinFormLib.Logic;


namespace CyviTia.ACalWinFormLib.Forms
{
    public partial class frmDataSetup : Form
    {

        #region "Form Controls - Timetable Categories"
        /// <summary>
        /// Ensure the default categories appear if not in the datatable
        /// </summary>
        private void AddCategoriesToDataset()
        {
            try
            {
                foreach (Data.ACalMcmDataset.TimetableCategoriesRow catRow in aCalMcmDataset.TimetableCategories)
                {
                    if (!CategoryFoundInTable(catRow.Name))
                    {
                        Data.ACalMcmDataset.TimetableCategoriesRow NewRow = aCalMcmDataset.TimetableCategories.NewTimetableCategoriesRow();
                        NewRow.Name = catRow.Name;
                        aCalMcmDataset.TimetableCategories.AddTimetableCategoriesRow(NewRow);
                    }
                }
                // The two fixed category names strNewCategory and strNoCategory are added only
                // when no row already has that name, ignoring case. Each one takes the next colour
                // from ACalCategories.
                if (!CategoryFoundInTable(strNewCategory))
                {
                    AddNewCategoryToTable(strNewCategory, ACalCategories.NextColor().ToString());
                }
                if (!CategoryFoundInTable(strNoCategory))
                {
                    AddNewCategoryToTable(strNoCategory, ACalCategories.NextColor().ToString());
                }
                // The view is rebuilt after any rows are added so that it covers them, and it is
                // sorted by Name for display.
                dvCategories = new DataView(aCalMcmDataset.TimetableCategories);
                dvCategories.Sort = "Name";
            }
            catch (Exception e)
            {
                // A failure is reported and the method returns; dvCategories is then not replaced.
                ErrorHandler.Handle(e, "", "");
            }
        }

        /// <summary>
        /// Builds a new category row from the given name and colour and appends it. On failure the
        /// error report includes both values as context.
        /// </summary>
        void AddNewCategoryToTable(string name, string colourName)
        {
            try
            {
                
                Data.ACalMcmDataset.TimetableCategoriesRow NewRow = aCalMcmDataset.TimetableCategories.NewTimetableCategoriesRow();
                NewRow.Name = name;
                NewRow.ColourName = colourName;
                aCalMcmDataset.TimetableCategories.AddTimetableCategoriesRow(NewRow);
            }
            catch (Exception e)
            {
                ErrorHandler.Handle(e, "", "CategoryName: " + name + "  - Colour: " + colourName);
            }
        }

        /// <summary>
        /// Linear, case-insensitive scan of every category row: "Maths" matches an existing
        /// "maths", and an empty table returns false. cat must not be null, because ToLower is
        /// called on it.
        /// </summary>
        private bool CategoryFoundInTable(string cat)
        {
            foreach (ACalMcmDataset.TimetableCategoriesRow catRow in aCalMcmDataset.TimetableCategories)
            {
                if (cat.ToLower() == catRow.Name.ToLower())
                {
                    return true; // Category already exists in the table
                }
            }
            return false; // Category not found
        }
        #endregion


        #region "Form Controls - Tabs Pages"


        private void SetupEventHandlers()
        {
            // Deselecting lets the form cancel a tab change before it happens, which the Terms tab
            // uses below.
            tabControl1.Deselecting += new TabControlCancelEventHandler(TabControl1_Deselecting);
            tabYearOptions.Enter += new System.EventHandler(this.tabYears_Enter);
            tabYearOptions.Leave += new System.EventHandler(this.tabYears_Leave);
            tabTerms.Enter += new System.EventHandler(this.tabTerms_Enter);
            tabTerms.Leave += new System.EventHandler(this.tabTerms_Leave);
            tabSessions.Enter += new System.EventHandler(this.tabSessions_Enter);
            tabSessions.Leave += new System.EventHandler(this.tabSessions_Leave);
            tabEvents.Enter += new System.EventHandler(tabEvents_Enter);
            tabEvents.Leave += new System.EventHandler(tabEvents_Leave);
            tabDayTypes.Enter += new System.EventHandler(tabDayTypes_Enter);
            tabDayTypes.Leave += new System.EventHandler(tabDayTypes_Leave);
            tabCategories.Enter += new System.EventHandler(TabCategories_Enter);
            tabOutlook.Enter += new System.EventHandler(tabOutlook_Enter);
            tabTimetable.Enter += new System.EventHandler(this.tabTimetable_Enter);
            tabTimetable.Leave += new System.EventHandler(tabTimetable_Leave);
            timetableSessionsBindingSource.PositionChanged -= new System.EventHandler(timetablesBindingSource_PositionChanged);
        }
        
        /// <summary>
        /// Called before a tab is exited
        /// </summary>
        private void TabControl1_Deselecting(object sender, TabControlCancelEventArgs e)
        {
            // The && means WarnIfNoTermsEntered runs only when the tab being left is Terms. A true
            // result cancels the change, so the Terms tab stays selected.
            if ((tabControl1.SelectedTab == tabTerms) && WarnIfNoTermsEntered())
            {
                e.Cancel = true;
            }
        }
        #endregion

        #region "Form Controls - Year Options"

        /// <summary>
        /// Runs once the form is first shown. It locks the year panels if the current timetable
        /// already has session entries.
        /// </summary>
        private void frmDataSetup_Shown(object sender, EventArgs e)
        {
            CheckWhetherToDisableYearsPanel(); 

        }


        /// <summary>
        /// A hidden page is removed from TabPages and kept in hiddenPages. Re-showing it appends it
        /// to the end of the tab strip, so the order of the tabs depends on the order of the calls.
        /// The Contains checks make repeated calls with the same arguments harmless.
        /// </summary>
        private void ShowTab(TabControl tabCtrl, TabPage page, bool enable)
        {
            // To hide, use enable=false
            // example : ShowTab(tabControl1, tabpage, false);
            // to show, use enable=true
            // example : ShowTab(tabControl1, tabpage, true);

            // to hide, we remove the page and cache it in hiddenPages
            if (enable)
            {
                if (!(tabCtrl.TabPages.Contains(page)))
                {
                    tabCtrl.TabPages.Add(page);
                }

                hiddenPages.Remove(page);
            }
            else
            {
                tabCtrl.TabPages.Remove(page);
                if (!(hiddenPages.Contains(page)))
                {
                    hiddenPages.Add(page); // note: store whole page, *not* the TabPage.Name property as key
                }
            }
        }

        /// <summary>
        /// Each radio button's Tag holds a day number as text, and the one that matches the stored
        /// week start is checked. Any control in the panel that is not a RadioButton, or a Tag that
        /// is not a number, throws; that is reported and ends the loop.
        /// </summary>
        void SetCorrectRadioButtonToStartWeekDoW()
        {
            int intWeekStartDoW = GetCurrentWeekStartDoW();
            try
            {
                foreach (Control con in flowLayoutWeekStartDoW.Controls)
                {
                    RadioButton x = (RadioButton)con;
                    if (int.Parse(x.Tag.ToString()) == intWeekStartDoW)
                    {
                        x.Checked = true;
                    }
                }
            }
            catch (Exception E)
            {
                ErrorHandler.Handle(E, "", "");
            }
        }

        /// <summary>
        /// Reads WeekStartDoW from the current year options row. It returns 1 when the binding
        /// source has no current row (Position is -1) or when reading the value fails.
        /// </summary>
        private int GetCurrentWeekStartDoW()
        {
            try
            {
                if (yearOptionsBindingSource.Position > -1)
                {
                    DataRowView currentRow = (DataRowView)this.yearOptionsBindingSource.Current;
                    return (int)currentRow["WeekStartDoW"];
                }
                else
                {
                    return 1;
                }
            }
            catch (Exception E)
            {
                ErrorHandler.Handle(E, "", "");
                return 1;
            }
        }

        /// <summary>
        /// Undocks and hides the main panel so that the welcome panel fills the form alone.
        /// Navigation stays hidden until the wizard starts.
        /// </summary>
        private void ShowWelcomeScreenAsFirstStepOfWizard()
        {
            panMain.Dock = DockStyle.None;
            panMain.Visible = false;

            panWelcome.BringToFront();
            panWelcome.Dock = DockStyle.Fill;

            panNavigation.Visible = false;
            lblWelcome.Text = WizardMessage();
        }

        /// <summary>
        /// First wizard stage: every later tab page is removed and every later year panel is
        /// hidden, so only the start date section is visible. Application.DoEvents handles pending
        /// window messages so the panel is drawn straight away.
        /// </summary>
        private void ShowFirstStageOfReveal()
        {
            panWelcome.Dock = DockStyle.None;
            panWelcome.Visible = false;

            ShowTab(tabControl1, tabTerms, enable: false);
            ShowTab(tabControl1, tabSessions, enable: false);
            ShowTab(tabControl1, tabDayTypes, enable: false);
            ShowTab(tabControl1, tabEvents, enable: false);
            ShowTab(tabControl1, tabTimetable, enable: false);
            ShowTab(tabControl1, tabCategories, enable: false);
            ShowTab(tabControl1, tabOutlook, enable: false);

            lblDate.Visible = false;
            lblDateInstructions.Visible = true;
            lblYearName.Visible = false;
            yearOptionsNameTextBox.Visible = false;
            btnYearsNext1.Visible = false;

            panYears2.Visible = false;
            panYears3.Visible = false;
            panYears4.Visible = false;
            panYears5.Visible = false;
            panNavigation.Visible = false;

            panMain.BringToFront();
            panMain.Dock = DockStyle.Fill;
            panMain.Visible = true;
            // Application.DoEvents processes the messages that are waiting before this handler
            // returns.
            Application.DoEvents();
        }

        /// <summary>
        /// Builds the text shown on the welcome panel, with blank lines between the paragraphs.
        /// </summary>
        private string WizardMessage()
        {
            StringBuilder txt = new StringBuilder();
            txt.AppendLine("You are about to use the Academic Calendar data set up wizard.");
            txt.AppendLine();
            txt.AppendLine("It will lead you through entering the basic information about how your school or college calendar is organised.");
            txt.AppendLine();
            txt.AppendLine("In order to keep things simple the first time you use this form the items and tab pages will only be revealed as needed.");
            txt.AppendLine();
            txt.AppendLine("After you have used it the first time all tab pages will be visible and you can jump to any tab you need.");
            return txt.ToString();

        }

        /// <summary>
        /// Non-wizard layout: every step-by-step Next button is hidden and all year panels are
        /// shown. Sub-panels 4a and 5a follow the current state of their check boxes.
        /// </summary>
        private void ShowFullDetail()
        {
            panWelcome.Dock = DockStyle.None;
            panWelcome.Visible = false;

            lblDateInstructions.Visible = false;
            this.btnYearsNext1.Visible = false;
            this.btnYearsNext2.Visible = false;
            this.btnYearsNext3.Visible = false;
            this.btnYearsNext4.Visible = false;
            this.btnYearsNext5.Visible = false;
            panYears4a.Visible = twoWeekTimeTableCheckBox.Checked;
            panYears5.Visible = true;
            panYears5a.Visible = dayCountCycleCheckBox.Checked;
            btnNextOnTerms.Visible = false;
            btnNextOnEvents.Visible = false;
            btnNextOnSessions.Visible = false;
            btnNextOnDayTypes.Visible = false;
            btnNextOnTimetable.Visible = false;

            panMain.BringToFront();
            panMain.Dock = DockStyle.Fill;
            panMain.Visible = true;

            // The Day Types tab is shown only when more than one day type exists.
            bool showTypesOfDay = false; // Normal days will be only one but if new types are being set up this will be more
            if (dayTypesBindingSource.Count > 1)
            {
                showTypesOfDay = true;
            }
            ShowMainTabs(showTypesOfDay: showTypesOfDay, showTimetable: true, showOutlook: true, showOptions: true, showAllYears: true);
        }

        /// <summary>
        /// Show the main tab pages
        /// </summary>
        private void ShowMainTabs(bool showTypesOfDay, bool showTimetable, bool showOutlook, bool showOptions, bool showAllYears)
        {
            ShowTab(tabControl1, tabDayTypes, false);
            ShowTab(tabControl1, tabTimetable, false);
            ShowTab(tabControl1, tabCategories, false);
            ShowTab(tabControl1, tabOutlook, false);
            ShowTab(tabControl1, tabDayTypes, showTypesOfDay);
            ShowTab(tabControl1, tabTimetable, showTimetable);
            ShowTab(tabControl1, tabCategories, true);
            ShowTab(tabControl1, tabOutlook, showOutlook);
            ShowTab(tabControl1, tabCategories, true);

        }

        #endregion

        #region "Form Controls - Year Options - Event Handlers"

        /// <summary>
        /// Leaves the welcome screen for the first wizard stage and points the help link at the
        /// setup overview page.
        /// </summary>
        private void btnStart_Click(object sender, EventArgs e)
        {
            ShowFirstStageOfReveal();
            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupOverview;
        }

        private void tabYears_Enter(object sender, EventArgs e)
        {
            Log.BlankLine();
            Log.Record("frmDataSetup.tabYears_Enter");
            // When the Timetable tab is present and timetables exist, the year panels may be
            // locked. Otherwise the top strip that carries the lock notice is collapsed.
            if (tabControl1.TabPages.Contains(tabTimetable))
            {
                if (aCalTimetable.Timetables.Count > 0)
                {
                    CheckWhetherToDisableYearsPanel();
                }
            }
            else
            {
                panYearsTop.Height = 0;
            }

            yearStartDateDateTimePicker.Focus();
            // Focus can fail when the control cannot take focus yet. In that case focus moves to
            // the next tab-stop control instead (not under Mono, where that re-enters this handler).
            if (!yearStartDateDateTimePicker.Focused && Type.GetType("Mono.Runtime") == null)
            {
                // Moves focus on to the next control that can take it, starting from the active
                // control.
                this.SelectNextControl(this.ActiveControl, true, true, true, true); // Try to work-around a bug
            }

            // The weekday check boxes are loaded before the handlers below are connected, so
            // loading them does not write back to the year row or raise the changed flag. Because
            // handlers are added on every Enter, a second Enter without a Leave in between would
            // make each handler run twice.
            ShowDaysOfWorkingWeekValues();
            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupYearOptions;
            ConnectYearOptionEventHandlers();
        }

        /// <summary>
        /// Subscribes the year option handlers. All seven week-start radio buttons share one
        /// handler. disconnectYearOptionEventHandlers removes the same set.
        /// </summary>
        void ConnectYearOptionEventHandlers()
        {
            optSunday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optMonday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optTuesday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optWednesday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optThursday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optFriday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optSaturday.CheckedChanged += new System.EventHandler(WeekStartDoWOptions_CheckedChanged);

            sundaysTimeTabledCheckBox.CheckedChanged += new EventHandler(sundaysTimeTabledCheckBox_CheckedChanged);
            mondaysTimeTabledCheckBox.CheckedChanged += new EventHandler(mondaysTimeTabledCheckBox_CheckedChanged);
            tuesdaysTimeTabledCheckBox.CheckedChanged += new EventHandler(tuesdaysTimeTabledCheckBox_CheckedChanged);
            wednesdaysTimeTabledCheckBox.CheckedChanged += new EventHandler(wednesdaysTimeTabledCheckBox_CheckedChanged);
            thursdaysTimeTabledCheckBox.CheckedChanged += new EventHandler(thursdaysTimeTabledCheckBox_CheckedChanged);
            fridaysTimeTabledCheckBox.CheckedChanged += new EventHandler(fridaysTimeTabledCheckBox_CheckedChanged);
            saturdaysTimeTabledCheckBox.CheckedChanged += new EventHandler(saturdaysTimeTabledCheckBox_CheckedChanged);
            twoWeekTimeTableCheckBox.CheckedChanged += new EventHandler(twoWeekTimeTableCheckBox_CheckedChanged);
            dayCountCycleCheckBox.CheckedChanged += new EventHandler(dayCountCycleCheckBox_CheckedChanged);
        }

        /// <summary>
        /// Copies the timetabled-day flags of the last selected year into the check boxes.
        /// </summary>
        void ShowDaysOfWorkingWeekValues()
        {
            ACalDataset.YearsRow yr = ACalData.BasicData.LastSelectedYear();
            sundaysTimeTabledCheckBox.Checked = yr.SundaysTimeTabled;
            mondaysTimeTabledCheckBox.Checked = yr.MondaysTimeTabled;
            tuesdaysTimeTabledCheckBox.Checked = yr.TuesdaysTimeTabled;
            wednesdaysTimeTabledCheckBox.Checked = yr.WednesdaysTimeTabled;
            thursdaysTimeTabledCheckBox.Checked = yr.ThursdaysTimeTabled;
            fridaysTimeTabledCheckBox.Checked = yr.FridaysTimeTabled;
            saturdaysTimeTabledCheckBox.Checked = yr.SaturdaysTimeTabled;
        }

        /// <summary>
        /// Each weekday handler writes its box state straight into the last selected year row and
        /// marks that the days with sessions may need changing.
        /// </summary>
        void sundaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().SundaysTimeTabled = sundaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void mondaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().MondaysTimeTabled = mondaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void tuesdaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().TuesdaysTimeTabled = tuesdaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void wednesdaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().WednesdaysTimeTabled = wednesdaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void thursdaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().ThursdaysTimeTabled = thursdaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void fridaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().FridaysTimeTabled = fridaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        void saturdaysTimeTabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.LastSelectedYear().SaturdaysTimeTabled = saturdaysTimeTabledCheckBox.Checked;
            SetYearOptionsHaveChangedFlags();
        }

        /// <summary>
        /// Only sets the flag; nothing in this file clears it again.
        /// </summary>
        void SetYearOptionsHaveChangedFlags()
        {
            blnDaysWithSessionsMayNeedChanging = true;
        }

        /// <summary>
        /// Updates the controls that enter basic year options
        /// </summary>
        void CheckWhetherToDisableYearsPanel()
        {
            currentTimetableID = GetCurrentTimetableID();
            if (aCalTimetable.CurrentTimetableHasSessionEntries())
            {
                EnableAndSizeYearsPanel(false);
            }
            else
            {
                EnableAndSizeYearsPanel(true);
                yearStartDateDateTimePicker.Focus();
            }
        }
         
        /// <summary>
        /// Turns panels 1 to 5 on or off together. The top strip is opened to 45 pixels when the
        /// panels are locked and collapsed to 0 when they can be edited.
        /// </summary>
        void EnableAndSizeYearsPanel(bool flag)
        {
            panYears1.Enabled = flag;
            panYears2.Enabled = flag;
            panYears3.Enabled = flag;
            panYears4.Enabled = flag;
            panYears5.Enabled = flag;
            if (flag == true)
            {
                panYearsTop.Height = 0;
            }
            else
            {
                panYearsTop.Height = 45;
            }
        }

        private void yearStartDateDateTimePicker_CloseUp(object sender, EventArgs e)
        {
            // blnFormLoaded stops the name controls from appearing before loading has finished,
            // for example through the ValueChanged call on Mono.
            if (blnFormLoaded)
            {
                RevealYearNameControls();
            }
        }

        /// <summary>
        /// Shows the year name controls and fills the name from the chosen start date. EndEdit
        /// commits any pending edit on the current year options row before the user is asked to
        /// confirm the name.
        /// </summary>
        private void RevealYearNameControls()
        {
            lblDate.Visible = true;
            lblYearName.Visible = true;
            yearOptionsNameTextBox.Visible = true;
            yearOptionsNameTextBox.Text = ACalUtils.AcYearLongNameFromDate(yearStartDateDateTimePicker.Value);
            yearOptionsBindingSource.EndEdit();

            lblDateInstructions.Text = "You can change this name which has been generated automatically.";
            btnYearsNext1.Visible = true;
        }

        /// <summary>
        /// Writes the confirmed name into the first settings row and the first year row, along with
        /// the start date, so both tables must already hold at least one row. It saves, moves to
        /// the first year, and reveals panel 2.
        /// </summary>
        private void btnYearsNext1_Click(object sender, EventArgs e)
        {
            ACalData.BasicData.Settings[0].LastSelectedYearName = yearOptionsNameTextBox.Text;
            ACalData.BasicData.Years[0].YearName = yearOptionsNameTextBox.Text;
            ACalData.BasicData.Years[0].YearStartDate = yearStartDateDateTimePicker.Value;
            SaveData();
            yearsBindingSource.MoveFirst();
            lblDateInstructions.Visible = false;
            btnYearsNext1.Visible = false;

            panYears2.Visible = true;
            
        }

        /// <summary>
        /// Every date change stores the new start date and rebuilds YearName from it, so a name
        /// typed earlier is replaced whenever the date changes afterwards.
        /// </summary>
        private void yearStartDateDateTimePicker_ValueChanged(object sender, EventArgs e)
        {
            ACalData.BasicData.Years[0].YearStartDate= yearStartDateDateTimePicker.Value;
            ACalData.BasicData.Years[0].YearName = ACalUtils.AcYearLongNameFromDate(ACalData.BasicData.Years[0].YearStartDate);
            // Mono's DateTimePicker never raises CloseUp, so there a new date reveals the year name.
            if (Type.GetType("Mono.Runtime") != null) yearStartDateDateTimePicker_CloseUp(sender, e);
        }

        /// <summary>
        /// Runs after the text box has passed validation and lost focus, and copies the name into
        /// the first year row.
        /// </summary>
        private void yearOptionsNameTextBox_Validated(object sender, EventArgs e)
        {
            // Have to handle this event and not use DataBinding because there is an un-answered question on forums about not being able to bind 2 controls to the same source field.
            ACalData.BasicData.Years[0].YearName = yearOptionsNameTextBox.Text;
        }

        /// <summary>
        /// CheckedChanged fires for the button that loses the check as well as the one that gains
        /// it. Only the checked button writes its Tag into WeekStartDoW, and the row edit is
        /// committed at once. There must be a current year options row, or the cast gives null and
        /// the indexer fails.
        /// </summary>
        private void WeekStartDoWOptions_CheckedChanged(object sender, EventArgs e)
        {
            // Not sure why but some click events occur on deselected radio buttons
            RadioButton rb = (RadioButton)sender;
            if (rb.Checked)
            {
                DataRowView currentRow = (DataRowView)this.yearOptionsBindingSource.Current;
                currentRow["WeekStartDoW"] = rb.Tag;
                currentRow.EndEdit();
            }
            // The flag is set for both the button that lost the check and the one that gained it.
            SetYearOptionsHaveChangedFlags();
        }

        /// <summary>
        /// Wizard step: hide this Next button and reveal the next year panel.
        /// </summary>
        private void btnYearsNext2_Click(object sender, EventArgs e)
        {
            this.btnYearsNext2.Visible = false;
            panYears3.Visible = true;
        }

       
        private void DayOfWeekTimetabledCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            SetYearOptionsHaveChangedFlags();
        }

        /// <summary>
        /// Wizard step: reveal panel 4, where the timetable cycle options are chosen.
        /// </summary>
        private void btnYearsNext3_Click(object sender, EventArgs e)
        {
            this.btnYearsNext3.Visible = false;
            panYears4.Visible = true;
        }

        /// <summary>
        /// The two-week timetable and the day-count cycle exclude each other. Checking this box
        /// unchecks the cycle box, whose handler then hides panel 5a and resets the days in the
        /// cycle to 5. Setting Checked to the value it already has raises no event, so the two
        /// handlers do not call each other without end.
        /// </summary>
        private void twoWeekTimeTableCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            panYears4a.Visible = twoWeekTimeTableCheckBox.Checked;

            if (!twoWeekTimeTableCheckBox.Checked)
            {
                panYears5.Visible = true;
            }

            if (twoWeekTimeTableCheckBox.Checked)
            {
                dayCountCycleCheckBox.Checked = !twoWeekTimeTableCheckBox.Checked;
            }
            SetYearOptionsHaveChangedFlags();
        }

        /// <summary>
        /// Remembers the name before editing so that Validated can pass UpdateWeekNames both the
        /// old and the new name. Validation without a fresh Enter would pass the name from the last
        /// Enter as the old one.
        /// </summary>
        private void weekAnameTextBox_Enter(object sender, EventArgs e)
        {
            oldWeekAName = weekAnameTextBox.Text;
        }

        private void weekAnameTextBox_Validated(object sender, EventArgs e)
        {
            ACalData.BasicData.UpdateWeekNames(oldWeekAName, weekAnameTextBox.Text);
        }

        /// <summary>
        /// The same old and new name pairing as for week A, kept in oldWeekBName.
        /// </summary>
        private void weekBnameTextBox_Enter(object sender, EventArgs e)
        {
            oldWeekBName = weekBnameTextBox.Text;
        }

        private void weekBnameTextBox_Validated(object sender, EventArgs e)
        {
            ACalData.BasicData.UpdateWeekNames(oldWeekBName, weekBnameTextBox.Text);
        }

        /// <summary>
        /// With a two-week timetable the day-count panel does not apply, so the wizard goes
        /// straight to the Terms tab. Otherwise panel 5 is revealed.
        /// </summary>
        private void btnYearsNext4_Click(object sender, EventArgs e)
        {
            if (twoWeekTimeTableCheckBox.Checked) // In this case the next page has already been revealed
            {
                MoveToTermsTab();
                return;
            }
            this.btnYearsNext4.Visible = false;
            panYears5.Visible = true;
        }

        /// <summary>
        /// Mirror of the two-week handler: checking this box clears the two-week option, and
        /// unchecking it puts the days in the cycle back to 5.
        /// </summary>
        private void dayCountCycleCheckBox_CheckedChanged(object sender, EventArgs e)
        {
            panYears5a.Visible = dayCountCycleCheckBox.Checked;

            if (dayCountCycleCheckBox.Checked)
            {
                twoWeekTimeTableCheckBox.Checked = !dayCountCycleCheckBox.Checked;
            }
            else
            {
                daysInCycleNumericUpDown.Value = 5;
            }
            SetYearOptionsHaveChangedFlags();
        }

        /// <summary>
        /// Last year options step: save and go to the Terms tab.
        /// </summary>
        private void btnYearsNext5_Click(object sender, EventArgs e)
        {
            MoveToTermsTab();
        }

        /// <summary>
        /// Data is saved before the switch. The Terms page is added back if it was hidden, and
        /// selecting it raises Leave on the Years tab and Enter on the Terms tab.
        /// </summary>
        private void MoveToTermsTab()
        {
            SaveData();

            if (!tabControl1.TabPages.Contains(tabTerms))
            {
                ShowTab(tabControl1, tabTerms, enable: true);
            }
            tabControl1.SelectedTab = tabTerms;
        }

        /// <summary>
        /// Handlers are removed first, so committing the row and saving cannot fire them. Then the
        /// pending row edit is committed and the dataset is saved.
        /// </summary>
        private void tabYears_Leave(object sender, EventArgs e)
        {
            disconnectYearOptionEventHandlers();
            this.yearOptionsBindingSource.EndEdit();
            ACalData.BasicData.SaveACalDataset();
        }

        /// <summary>
        /// Removing with new delegate instances works because delegates compare equal when they
        /// have the same target and method.
        /// </summary>
        void disconnectYearOptionEventHandlers()
        {
            optSunday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optMonday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optTuesday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optWednesday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optThursday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optFriday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            optSaturday.CheckedChanged -= new System.EventHandler(WeekStartDoWOptions_CheckedChanged);
            sundaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(sundaysTimeTabledCheckBox_CheckedChanged);
            mondaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(mondaysTimeTabledCheckBox_CheckedChanged);
            tuesdaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(tuesdaysTimeTabledCheckBox_CheckedChanged);
            wednesdaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(wednesdaysTimeTabledCheckBox_CheckedChanged);
            thursdaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(thursdaysTimeTabledCheckBox_CheckedChanged);
            fridaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(fridaysTimeTabledCheckBox_CheckedChanged);
            saturdaysTimeTabledCheckBox.CheckedChanged -= new EventHandler(saturdaysTimeTabledCheckBox_CheckedChanged);
            twoWeekTimeTableCheckBox.CheckedChanged -= new EventHandler(twoWeekTimeTableCheckBox_CheckedChanged);
            dayCountCycleCheckBox.CheckedChanged -= new EventHandler(dayCountCycleCheckBox_CheckedChanged);
        }


        #endregion

        #region "Form Controls - Terms"
        /// <summary>
        /// Logs the entry, prepares the grid and points the help link at the term dates page.
        /// </summary>
        private void tabTerms_Enter(object sender, EventArgs e)
        {
            Log.BlankLine();
            Log.Record("frmDataSetup.tabTerms_Enter");
            PrepareTermsTab();
            ACalHelp.currentWebPage = ACalHelp.ACalWebPage.SetupTermDates;
        }

        /// <summary>
        /// Shows or hides the day-cycle and week columns to suit the year options. It then moves to
        /// the last term so that the newest entry is current.
        /// </summary>
        private void PrepareTermsTab()
        {
            try
            {
                ShowOrHideDayCycleColumn();
                SetupStartWithWeekComboBox();
                termsDataGridView.Focus();
                if (!termsDataGridView.Focused && Type.GetType("Mono.Runtime") == null)
                {
                    // Moves focus on to the next control that can take it, starting from the
                    // active control.
                    this.SelectNextControl(this.ActiveControl, true, true, true, true);
                }
                termsBindingSource.MoveLast();
            }
            catch (Exception E)
            {
                ErrorHandler.Handle(E, "", "");
            }
        }

        /// <summary>
        /// Sets default values for a new term row. The start is the first day strictly after
        /// dtLastDateAbove, or after the year start date if no term has been accepted yet, whose
        /// DayOfWeek number equals WeekStartDoWInteger(). For example, if the last date is a Friday
        /// and the week start is 1, the checks run Saturday (6), Sunday (0), Monday (1), so the
        /// start is a Monday. WeekStartDoWInteger must return 0 to 6, or the loop never ends.
        /// </summary>
        private void termsDataGridView_DefaultValuesNeeded_1(object sender, DataGridViewRowEventArgs e)
        {
            try
            {
                if (dtLastDateAbove == DateTime.MinValue)
                {
                    dtLastDateAbove = yearStartDateDateTimePicker.Value;
                }
                DateTime curDate = dtLastDateAbove;
                DateTime checkDate = curDate.AddDays(1);
                int day = (int)checkDate.DayOfWeek;

                // Make sure the start date is on the first day of the working week which was defined in the YearOptions controls
                while (day != WeekStartDoWInteger())
                {
                    checkDate = checkDate.AddDays(1);
                    day = (int)checkDate.DayOfWeek;
                }
                // The end default is the start plus 35 days, handed to NextLastWeekDayAfter.
                // Optional columns get week A's name or day "1" only when they are visible.
                e.Row.Cells[StartDateCalendarColumn.Index].Value = checkDate;

                //Set the end date as a default to 5 weeks This should be easy for the user to change
                checkDate = checkDate.AddDays(5 * 7);
                e.Row.Cells[EndDateCalendarColumn.Index].Value = NextLastWeekDayAfter(checkDate);

                if (StartWithWeekComboBoxColumn.Visible == true)
                {
                    e.Row.Cells[StartWithWeekComboBoxColumn.Index].Value = weekAnameTextBox.Text;
                }
                if (StartWithDayTextBoxColumn.Visible == true)
                {
                    e.Row.Cells[StartWithDayTextBoxColumn.Index].Value = "1";
                }

            }
            catch (Exception E)
            {
                ErrorHandler.Handle(E, "", "");
            }
        }

        /// <summary>
        /// Both date columns show the short day name before the day, month and year.
        /// </summary>
        private void termsDataGridView_CellFormatting_1(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.ColumnIndex == StartDateCalendarColumn.Index)
            {
                e.CellStyle.Format = "ddd d/MM/yyyy";
            }
            if (e.ColumnIndex == EndDateCalendarColumn.Index)
            {
                e.CellStyle.Format = "ddd d/MM/yyyy";
            }
        }

        /// <summary>
        /// On Mono the handler is posted again with BeginInvoke and sender set to this, so the
        /// repeat call fails the sender test and runs the checks instead of posting once more.
        /// IsHandleCreated is needed because BeginInvoke requires a window handle.
        /// </summary>
        private void termsDataGridView_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
            // Mono raises CellValidated before it stores the new value: the dates are compared once it is stored.
            if (Type.GetType("Mono.Runtime") != null && sender == termsDataGridView && IsHandleCreated)
            {
                BeginInvoke((MethodInvoker)(() => termsDataGridView_CellValidated(this, e)));
                return;
            }
            DataGridViewRow row = termsDataGridView.Rows[e.RowIndex];

            DataGridViewCell nameCell = row.Cells[termsDataGridView.Columns[TermNameTextBoxColumn.Index].Index];
            DataGridViewCell startDateCell = row.Cells[termsDataGridView.Columns[StartDateCalendarColumn.Index].Index];
            DataGridViewCell endDateCell = row.Cells[termsDataGridView.Columns[EndDateCalendarColumn.Index].Index];

            // If the start date is moved past the end date, the end date is set equal to the
            // start. If the end date is moved before the start, the start is set equal to the end.
            // Both cells must hold values that are not DBNull, and those values must be DateTime
            // for the casts.
            if ((e.ColumnIndex == StartDateCalendarColumn.Index) && startDateCell.Value != DBNull.Value && endDateCell.Value != DBNull.Value)
            {
                if ((DateTime)endDateCell.Value < (DateTime)startDateCell.Value)
                {
                    MessageBox.Show("The Start date you entered comes after the End date\n\r" +
                                "The End date will be adjusted to match the new Start date");
                    endDateCell.Value = startDateCell.Value;
                }

            }
            if (e.ColumnIndex == EndDateCalendarColumn.Index && startDateCell.Value != DBNull.Value && endDateCell.Value != DBNull.Value)
            {
                if ((DateTime)startDateCell.Value > (DateTime)endDateCell.Value)
                {
                    MessageBox.Show("The End date you entered comes before the Start date\n\r" +
                                "The Start date will be adjusted to match the new End date");
                    startDateCell.Value = endDateCell.Value;

                }
            }
            // The preview is refreshed after every validated cell, whether or not a date was
            // adjusted.
            UpdatePreview(e.RowIndex);
        }

        /// <summary>
        /// Special characters are removed from term names as they are typed. ParsingApplied tells
        /// the grid that the value is already final, so it skips its own conversion.
        /// </summary>
        private void termsDataGridView_CellParsing(object sender, DataGridViewCellParsingEventArgs e)
        {
            if (e.ColumnIndex == TermNameTextBoxColumn.Index)
            {
                e.Value = ACalUtils.RemoveSpecialCharacters(e.Value.ToString());
                e.ParsingApplied = true;
            }
        }

        /// <summary>
        /// Row checks run only while the Terms tab is selected, and never for the grid's empty
        /// new-row placeholder. Every problem is gathered into one message, and e.Cancel keeps the
        /// user in the row until it is fixed.
        /// </summary>
        private void termsDataGridView_RowValidating_1(object sender, DataGridViewCellCancelEventArgs e)
        {
            if (tabControl1.SelectedTab == tabTerms)
            {
                if (e.RowIndex != termsDataGridView.NewRowIndex)
                {
                    try
                    {
                        StringBuilder msgBld = new StringBuilder();
                        bool error = false;

                        DataGridViewRow row = termsDataGridView.Rows[e.RowIndex];
                        DataGridViewCell nameCell = row.Cells[termsDataGridView.Columns[TermNameTextBoxColumn.Index].Index];
                        DataGridViewCell startDateCell = row.Cells[termsDataGridView.Columns[StartDateCalendarColumn.Index].Index];
                        DataGridViewCell endDateCell = row.Cells[termsDataGridView.Columns[EndDateCalendarColumn.Index].Index];

                        // DBNull.ToString returns an empty string, so a name that is missing
                        // counts the same as a blank one.
                        if (string.IsNullOrEmpty(nameCell.Value.ToString()) || string.IsNullOrWhiteSpace(nameCell.Value.ToString()))
                        {
                            msgBld.AppendLine("Please enter a name for the term block.");
                            error = true;
                            e.Cancel = true;
                        }
                        if (startDateCell.Value == DBNull.Value)
                        {
                            msgBld.AppendLine("Please enter a start date.");
                            error = true;
                            e.Cancel = true;
                        }
                        if (endDateCell.Value == DBNull.Value)
                        {
                            msgBld.AppendLine("Please enter an end date.");
                            error = true;
                            e.Cancel = true;
                        }

                        if (startDateCell.Value != DBNull.Value && endDateCell.Value != DBNull.Value &&
                            (DateTime)endDateCell.Value < (DateTime)startDateCell.Value)
                        {
                            msgBld.Append("You have just set the end date to before the start date. Please correct this.");
                            error = true;
                            e.Cancel = true;
                        }
                        // Convert.ToString turns DBNull into an empty string, so a missing week
                        // type is caught when a two-week timetable is used.
                        if (twoWeekTimeTableCheckBox.Checked && string.IsNullOrEmpty(Convert.ToString(row.Cells[StartWithWeekComboBoxColumn.Index].Value)))
                        {
                            msgBld.AppendLine("Please indicate the week type to start with.");
                            error = true;
                            e.Cancel = true;
                        }
                        if (error)
                        {
                            MessageBox.Show(msgBld.ToString(), "Term record not complete");
                        }
                        else
                        {
                            // Only a row that passes every check updates dtLastDateAbove. The next
                            // new row's default start then follows the end date of the row
                            // validated most recently, which is not necessarily the latest date in
                            // the grid.
                            this.dtLastDateAbove = (DateTime)endDateCell.Value;
                        }
                    }
                    catch (Exception E)
                    {
                        ErrorHandler.Handle(E, "", "");
                    }
                }
            }
        }

        #endregion
    }

}
