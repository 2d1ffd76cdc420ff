/*
 * Opens the Manage Multiple Calendars form, either to create appointments or to delete them across
 * many calendars. The create path first writes a line to the shared ACalRef.ActionLog, creating
 * the log if it is null. It then shows an evaluation notice to anyone without a site licence
 * before opening the form. Both paths go through ShowForm, which reads a shared ACalRef setting to
 * choose modal or modeless display and passes any exception to ErrorHandler.
 */
using CyviTia.ACalWinFormLib.Forms;
using System;
using System.Text;
using System.Windows.Forms;
using static CyviTia.AddinUtils.ErrorHandler;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Data;

namespace CyviTia.ACalWinFormLib.Logic
{
    public class ACalExchangeMenuManager
    {
        public ACalExchangeMenuManager()
        {

        }


        public void RunCreateappointmentsWizard(bool isLicenced, string licenceMessage)

        {
            // The log is shared state that may not exist yet, so it is created here first; without
            // this the AppendLine below would throw a NullReferenceException.
            if (ACalRef.ActionLog == null)
            {
                ACalRef.ActionLog = new StringBuilder();
            }

            ACalRef.ActionLog.AppendLine("In ExchangeMenuManager.RunCreateAppointmentsWizard");

            // MessageBox.Show blocks until the user dismisses it, so the notice is always closed
            // before the form opens.
            ShowEvaluationMessageIfNeeded();

            ShowForm(ACalStrings.CreateInManyCalendarString + " " + ACalData.YearsDataset.SelectedYearDisplayName());

        }

        public void RunDeleteAppointmentsWizard()

        {
            ShowForm(ACalStrings.DeleteFromManyCalendarsString);
        }

        public void ShowForm(string action)
        {
            frmManageMultipleCalendars frm = new frmManageMultipleCalendars();

            try
            {
                // ShowDialog blocks the caller until the form closes, while Show returns as soon
                // as the form appears.
                if (ACalRef.ShowManagingManyCalendarWizardAsDialog)
                {
                    frm.ShowDialog();
                }
                else
                {
                    frm.Show();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex, "", "");
            }

        }

        private void ShowEvaluationMessageIfNeeded()
        {
            // Site-licensed users skip the notice entirely; everyone else sees it, with wording
            // that depends on Licence.IsLicenced.
            if (Licence.IsSiteLicenced)
            {
                return;
            }

            StringBuilder sb = new StringBuilder();

            sb.Append("The Manage Multiple Calendars feature has two distinct methods for creating appointments in the calendars of other staff. ");
            sb.AppendLine("If your establishment had a site licence then either method would work without restriction.");
            sb.AppendLine();
            sb.AppendLine("As you do not have a site licence restrictions may apply.");
            sb.AppendLine();

            sb.AppendLine("*** Method 1: Sending data by email ***");
            sb.AppendLine("If you choose to deploy the data by email then the data will be converted to appointments on the computers of the recipients who have ACal installed. ");
            sb.AppendLine();
            sb.AppendLine("Those who have a valid licence will be able to create all the data to appointments ");
            sb.AppendLine("while those operating in Evaluation Mode will be able to create a limited number of appointments.");
            sb.AppendLine();

            sb.AppendLine("*** Method 2: Creating appointments on Exchange ***");
            // An individual licence and evaluation mode get different sentences, but both are told
            // the same 50-appointment cap below.
            if (Licence.IsLicenced)
            {
                sb.AppendLine("You have an individual licence rather than a site licence and will have restricted access to this method. ");
            }
            else
            {
                sb.AppendLine("You are in Evaluation mode and can make limited use of it in order to evaluate it. ");
            }

            sb.AppendLine();

            sb.Append("You will be able to create up to " + 50.ToString() + " appointments. ");
            sb.AppendLine("This should be enough to test it on your system.");

            MessageBox.Show(sb.ToString(), "Evaluation only", MessageBoxButtons.OK);
        }
    }
}
