/*
 * Maps each help topic in ACalWebPage to a help page address and opens it with the system's
 * handler for that address. WebPageUrl turns a topic into an address through one switch.
 * ShowWebPage launches that address through the operating system. SuggestHelp first shows a
 * message in a modal prompt and calls ShowWebPage only if the user accepts. A failed launch goes
 * to the shared error handler and does not reach the caller, and the public currentWebPage field
 * is static state that any code can read or set.
 */
namespace CyviTia.ACalWinFormLib.Logic
{
    public static class ACalHelp
    {
        /// <summary>
        /// Static, so one value is shared by the whole process; until it is assigned it holds the
        /// enum's default, ChooseCalendarFolder (value 0), not None.
        /// </summary>
        public static ACalWebPage currentWebPage;

        /// <summary>
        /// Members take implicit values from 0 in declaration order, so inserting one in the middle
        /// renumbers every member after it. ManagingMultipleCalendars and MmcOverview resolve to
        /// one shared page, as do WhatsOnTheRibbon and WhatsOnTheToolbar.
        /// </summary>
        public enum ACalWebPage
        {
            ChooseCalendarFolder,
            DeleteAppointments,
            DownloadPage,
            HowLicencingWorks,
            ManagingMultipleCalendars,
            MmcOverview,
            MmcCreateAppointmentOptions,
            MmcImportingStaff,
            MmcImportTtFromSims,
            MmcImportTtFromTimeTabler,
	        MmcImportTtFromOtherSystem,
            MmcMatchingSessions,
            MmcReviewTTData,
            MmcSelectStaffWithTT,
            MmcSetCategoryColours,
            MmcSetDateRange,
            MmcCreateAppointmentsInExchange,
            MmcCreateAppointmentsViaEmail,
            MmcDeleteSpecify,
            MmcDeleteFeedback,
            MmcConnectToExchange,
            MmcTTUpdateNoUpdates,
            Options,
            Print,
            Printing,
            Reschedule,
            SetupOverview,
            MccSetDeploymentMethod,
            SetupYearOptions,
            SetupTermDates,
            SetupSessiontimes,
            SetupEvents,
            SetupTimetable,
            SetupCategories,
            SetupCreateAppointments,
            SendDataToColleague,
            SendDataToManyCalendars,
            Templates,
            UpdateTimetables,
            UpdateTimetableFromSetupDataForm,
            VersionHistory,
            WhatsOnTheRibbon,
            WhatsOnTheToolbar,
            HelpHome,
            FeatureRequest,
            HowToCreateTemplate,
            HowToSetUpResourceCalendar,
            WhatIsATemplate,
            TemplateListView,
            None            
        }

        /// <summary>
        /// Opens the topic's page with the system's registered handler for http addresses; only the
        /// launch itself is guarded by the try.
        /// </summary>
        public static void ShowWebPage(ACalWebPage page)
        {
            // Resolved before the try: WebPageUrl only assigns strings, so nothing in it needs the
            // guard.
            string strUrl = WebPageUrl(page);
            try
            {
                // The Process object that comes back is discarded, so nothing waits for or tracks
                // the opened window.
                System.Diagnostics.Process.Start(strUrl);
            }
            catch (System.Exception error)
	        {
                // The failure ends here after the handler sees it, so a caller such as SuggestHelp
                // carries on as if the page had opened.
                CyviTia.AddinUtils.ErrorHandler.Handle(error);
	        }
        }

        /// <summary>
        /// The address of the help page for the given topic.
        /// </summary>
        public static string WebPageUrl(ACalWebPage page)
        {
            // Stays empty for topics with no case, such as None, DeleteAppointments, Printing and
            // SetupOverview's neighbours without a mapping; Process.Start in ShowWebPage then throws
            // and the error goes to the handler rather than opening anything.
            string strUrl = string.Empty;
            // One case per mapped topic, each setting the address and breaking. With no default
            // branch, an unmatched value such as a cast integer like (ACalWebPage)999 falls
            // through with the empty string.
            switch (page)
            {
                case ACalWebPage.ChooseCalendarFolder:
                    strUrl = "http://www.help-site.example/acal-working-with-your-other-calendars/";
                    break;
                // Shares its page with MmcOverview further down, so both topics open the same
                // address.
                case ACalWebPage.ManagingMultipleCalendars:
                    strUrl = "http://www.help-site.example/mmc-overview/";
                    break;
                case ACalWebPage.Print:
                    strUrl = "http://www.help-site.example/features-printing/";
                    break;
                case ACalWebPage.HowLicencingWorks:
                    strUrl = "http://www.help-site.example/acal-how-licencing-works/";
                    break;
                case ACalWebPage.MccSetDeploymentMethod:
                    strUrl = "http://www.help-site.example/acal-mmc-set-deployment-method-2/";
                    break;
                case ACalWebPage.SetupCreateAppointments:
                    strUrl = "http://www.help-site.example/acal-create-appointments-from-the-setup-data-form/";
                    break;
                case ACalWebPage.SetupEvents:
                    strUrl = "http://www.help-site.example/acal-set-up-events/";
                    break;
                case ACalWebPage.SetupOverview:
                    strUrl = "http://www.help-site.example/acal-setup-data-overview/";
                    break;
                case ACalWebPage.SetupSessiontimes:
                    strUrl = "http://www.help-site.example/acal-set-up-session-times/";
                    break;
                case ACalWebPage.SetupTermDates:
                    strUrl = "http://www.help-site.example/acal-set-up-term-dates/";
                    break;
                case ACalWebPage.SetupTimetable:
                    strUrl = "http://www.help-site.example/acal-set-up-my-timetable/";
                    break;
                case ACalWebPage.SetupCategories:
                    strUrl = "http://www.help-site.example/acal-setup-category-colours/";
                    break;
                case ACalWebPage.SetupYearOptions:
                    strUrl = "http://www.help-site.example/acal-set-up-year-options/";
                    break;
                case ACalWebPage.Options:
                    strUrl = "http://www.help-site.example/options-form/";
                    break;
                case ACalWebPage.MmcCreateAppointmentOptions:
                    strUrl = "http://www.help-site.example/acal-mmc-appointment-options-2/";
                    break;
                case ACalWebPage.MmcCreateAppointmentsInExchange:
                    strUrl = "http://www.help-site.example/mmc-create-appointments-in-exchange/";
                    break;
                case ACalWebPage.MmcCreateAppointmentsViaEmail:
                    strUrl = "http://www.help-site.example/mmc-creating-appointments-via-email/";
                    break;
                case ACalWebPage.MmcMatchingSessions:
                    strUrl = "http://www.help-site.example/acalmmc-matching-imported-timetable-sessions/";
                    break;
                case ACalWebPage.MmcImportingStaff:
                    strUrl = "http://www.help-site.example/acal-mmc-importing-staff-4-1/";
                    break;
                case ACalWebPage.MmcImportTtFromOtherSystem:
                    strUrl = "http://www.help-site.example/mmcimportfomrothersystems/";
                    break;
                case ACalWebPage.MmcImportTtFromSims:
                    strUrl = "http://www.help-site.example/mmcimporttimetablesims/";
                    break;
                case ACalWebPage.MmcImportTtFromTimeTabler:
                    strUrl = "http://www.help-site.example/mmcimporttimetalbetimetabler/";
                    break;
                case ACalWebPage.MmcOverview:
                    strUrl = "http://www.help-site.example/mmc-overview/";
                    break;
                case ACalWebPage.MmcSetCategoryColours:
                    strUrl = "http://www.help-site.example/mmc-category-colours/";
                    break;
                case ACalWebPage.MmcSetDateRange:
                    strUrl = "http://www.help-site.example/acalmmcsetdaterange/";
                    break;
                case ACalWebPage.MmcReviewTTData:
                    strUrl = "http://www.help-site.example/acalmmc-review-timetable-data/";
                    break;
                case ACalWebPage.MmcSelectStaffWithTT:
                    strUrl = "http://www.help-site.example/acalmmc-select-staff-with-tt/";
                    break;
                case ACalWebPage.MmcDeleteSpecify:
                    strUrl = "http://www.help-site.example/acalmmc-delete-2/";
                    break;
                case ACalWebPage.MmcConnectToExchange:
                    strUrl = "http://www.help-site.example/mmc-connect-to-exchange/";
                    break;
                case ACalWebPage.MmcDeleteFeedback:
                    strUrl = "http://www.help-site.example/mmc-feedback-while-deleting/";
                    break;
                case ACalWebPage.Templates:
                    strUrl = "http://www.help-site.example/acal-templates/";
                    break;
                case ACalWebPage.UpdateTimetables:
                    strUrl = "http://www.help-site.example/acal-updating-timetables/";
                    break;
                case ACalWebPage.UpdateTimetableFromSetupDataForm:
                    strUrl = "http://www.help-site.example/updating-your-timetables-from-the-setup-data-screen/";
                    break;
                case ACalWebPage.WhatsOnTheRibbon:
                    strUrl = "http://www.help-site.example/whats-on-the-ribbon-2/";
                    break;
                // Toolbar help reuses the ribbon page; this case and the one above return the same
                // address.
                case ACalWebPage.WhatsOnTheToolbar:
                    strUrl = "http://www.help-site.example/whats-on-the-ribbon-2/";
                    break;
                case ACalWebPage.SendDataToColleague:
                    strUrl = "http://www.help-site.example/acal-send-data-to-a-colleague/";
                    break;
                case ACalWebPage.SendDataToManyCalendars:
                    strUrl = "http://www.help-site.example/acal-sending-data-to-many-calendars/";
                    break;
                case ACalWebPage.DownloadPage:
                    strUrl = "http://www.help-site.example/free-download/";
                    break;
                case ACalWebPage.VersionHistory:
                    strUrl = "http://www.help-site.example/acal-version-history/";
                    break;
                case ACalWebPage.MmcTTUpdateNoUpdates:
                    strUrl = "http://www.help-site.example/acal-problem-importing-timetable-updates-twice/";
                    break;
		        case ACalWebPage.Reschedule:
                    strUrl = "http://www.help-site.example/acal-4-2-rescheduling/";
                    break;
                case ACalWebPage.HelpHome:
                    strUrl = "http://www.help-site.example/acal-help/";
                    break;
                case ACalWebPage.FeatureRequest:
                    strUrl = "http://www.help-site.example/acal-feature-request/";
                    break;
                case ACalWebPage.HowToCreateTemplate:
                    strUrl = "http://www.help-site.example/acal-how-to-create-a-template/";
                    break;
                case ACalWebPage.HowToSetUpResourceCalendar:
                    strUrl = "http://www.help-site.example/acal-how-to-set-up-a-resource-calendar/";
                    break;
                case ACalWebPage.WhatIsATemplate:
                    strUrl = "http://www.help-site.example/acal-what-is-a-template/";
                    break;
                case ACalWebPage.TemplateListView:
                    strUrl = "http://www.help-site.example/acal-template-list-view/";
                    break;
            }
            // The address is returned without any check, so a caller other than ShowWebPage
            // receives the empty string unchanged for a topic that has no case.
            return strUrl;
        }
     
        /// <summary>
        /// Shows the frmSeekHelp prompt modally with the given message and opens the topic's help
        /// page only if the user confirms; otherwise it returns without opening anything.
        /// </summary>
        public static void SuggestHelp(string message, ACalHelp.ACalWebPage page)
        {
            ACalWinFormLib.Forms.frmSeekHelp frm = new ACalWinFormLib.Forms.frmSeekHelp();
            // Set before ShowDialog so the text is in place when the prompt appears; ShowDialog
            // then blocks until the user closes it.
            frm.lblMessage.Text = message;
            frm.ShowDialog();
            // Read after ShowDialog returns; any result other than OK, for instance Cancel or
            // closing the window, skips the help page.
            if (frm.DialogResult == System.Windows.Forms.DialogResult.OK)
            {
                ACalHelp.ShowWebPage(page);
            }
        }
    }
}
