/*
 * Holds process-wide settings and counters for the add-in as public static fields, along with the
 * appointment-kind and update-action enums. It also builds the About text from product, user and
 * licence details supplied by Info and Licence. Every flag starts false and every counter at 0,
 * and any code can change them at any time. Their values therefore depend on what ran earlier in
 * the session.
 */
namespace CyviTia.ACalWinFormLib.Logic
{
    using System.Text;
    using System.Windows.Forms;
    using CyviTia.ACalWinFormLib.Classes;
    using CyviTia.ACalWinFormLib.Forms;
    using Microsoft.Office.Interop.Outlook;
    using CyviTia.AddinUtils;
  
    public static class ACalRef
    {
        /// <summary>
        /// The kinds of appointment; clsACalAppointment.AppointmentType holds one of these.
        /// </summary>
        public enum AppointmentType { TermDate, Day, Event, Timetable }

        public static bool IsExchangeUser = false;

        public static bool ShowManagingManyCalendarControls = false;
        public static bool ShowManagingManyCalendarWizardAsDialog = false;
        public static bool DataIsToBeSentByEmail = false;
        public static bool MmcWizardReachedEnd = false;
        public static bool ShowEventsBodyColumn = false;
        public static bool ShowEventsLocationColumn = false;
        public static bool ShowEventsDeleteColumn = false;
        public static bool ShowEventsIncludeColumn = false;
        public static bool ImportedSessionsMatch = false;
        public static bool SessionsHaveBeenChanged = false;

        public const int ExchangeEvalAppointmmentsAllowed = 50;
        public static int ExchangeEvalCounter = 0;
        public static int TotalAppointmentsCreatedInExchange = 0;

        public static string LastErrorMessage;    
        public static string CurrentTimestableSessionsFile;
        public static string CurrentMyTimetableTempFile;

        /// <summary>
        /// Four actions with implicit values 0 to 3, from Create to None, so a field of this type
        /// that is never assigned holds Create.
        /// </summary>
        public enum UpdateActionType { Create, Change, Delete, None}

        public static string AboutDetails;

        public static StringBuilder ActionLog;
       
        public static void ShowAboutForm()
        {
            System.Windows.Forms.MessageBox.Show(SoftwareUserAndLicenceDetails(), "About " + Info.ProductName);
        }

        /// <summary>
        /// Builds three headed sections separated by blank lines. The Exchange line appears only
        /// when IsExchangeUser is true, and the Site Licenced line only when Licence.IsSiteLicenced
        /// is true.
        /// </summary>
        public static string SoftwareUserAndLicenceDetails()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            sb.AppendLine("*** Software details ***");
            sb.AppendLine(Info.EnvironmentSummary);
            sb.AppendLine("");
            sb.AppendLine("*** User details ***");
            sb.AppendLine("User name: " + Info.OutlookUserName);
            sb.AppendLine("User email: " + Info.UsersSMTPAddress);
            if (IsExchangeUser) sb.AppendLine("Exchange user");
            sb.AppendLine("");
            sb.AppendLine("*** Licence details ***");
            sb.AppendLine(Licence.LicenceMessage);
            if (Licence.IsSiteLicenced) sb.AppendLine("Site Licenced");
            return sb.ToString();
        }
    }
}
