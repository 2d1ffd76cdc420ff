using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Net;
using System.Runtime.InteropServices;
using CyviTia.ACalWinFormLib.Classes;
using CyviTia.ACalWinFormLib.Data;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic.Exchange;
using Microsoft.Exchange.WebServices.Data;
using Microsoft.Identity.Client;
using System.Threading.Tasks;
using System.Configuration;


namespace CyviTia.ACalWinFormLib.Logic
    {
    /// <summary>
    /// Static class for working with EWS.
    /// </summary>
    static class EWS
        {
        #region **** field declarations ****

        private static bool accountDoesNotHavePermissionToImpersonate;
        private static string connectedTo;
        private static bool checkForDuplicatesBeforeCreating;
        private static bool isConnected;
        private static string currentMailbox;
        private static bool runsOnExch2010orAbove = false;
        private static bool usingBatchMode;
        private static bool userHasValidMailbox = false;
        private static bool exceptionWhileSavingAppointment;
        private static bool exceptionConnectingToOffice365;

        internal static ExchangeService exchangeService;

        internal static Collection<Item> batchedAppointmentsToCreate = null;
        internal static Collection<ItemId> batchedAppointmentsToDelete = null;
        internal static Collection<ItemId> batchedAppointmentsToChange = null;

        internal static int AppointmentsCreatedTotal = 0;
        internal static int AppointmentsDeletedTotal = 0;
        internal static int AppointmentsSkippedTotal = 0;
        internal static int AppointmentsMadePerCalendar = 0;
        internal static int AppointmentsSkippedPerCalendar = 0;
        internal static int AppointmentsDeletedPerCalendar = 0;

        internal static string ConnectionErrorMessage = string.Empty;
        #endregion
        #region *** properties ***

        /// <summary>
        /// Returns true if ImpersonateUser raised a SystemException
        /// MessageBox shown to warn the user that probably the connected email account does not have impersonate permission.
        /// </summary>
        public static bool AccountDoesNotHavePermissionToImpersonate
            {
            get { return accountDoesNotHavePermissionToImpersonate; }
            set { accountDoesNotHavePermissionToImpersonate = value; }
            }
        /// <summary>
        /// Returns the URL used to make the last successful connection to Exchange server.
        /// </summary>
        internal static string ConnectedTo
            {
            get { return connectedTo; }
            }
        /// <summary>
        /// For use when MMC is on. Set by MMC user interface.
        /// </summary>
        internal static bool CheckForDuplicateBeforeCreating
            {
            get { return checkForDuplicatesBeforeCreating; }
            set { checkForDuplicatesBeforeCreating = value; }
            }
        /// <summary>
        /// Returns True if last call to a connect method returned true.
        /// </summary>
        internal static bool IsConnected
            {
            get { return isConnected; }
            }
        /// <summary>
        /// Gets the email address currently in use as the mailbox to create appointments in when using ImpersonateUser.
        /// </summary>
        public static string CurrentMailbox
            {
            get { return currentMailbox; }
            }

        /// <summary>
        /// Indicates whether the target system various checks.
        /// Important when AccountDoesNotHavePermissionToImpersonate
        /// is true - and appointments need to be created in the primary mailbox of the profile.
        /// </summary>
        public static bool RunsOnExch2010orAbove
            {
            get { return runsOnExch2010orAbove; }
            set { runsOnExch2010orAbove = value; }
            }
        /// <summary>
        /// When set to True appointments are added to a batch and only added to a calendar when the batch is submitted.
        /// </summary>
        internal static bool UsingBatchMode
            {
            get { return usingBatchMode; }
            set { usingBatchMode = value; }
            }
        /// <summary>
        /// Set to True by TestConnection and TestImpersonatedMailbox when we know the logged on user has a mailbox.
        /// TestConnection can only set isConnected if there is a mailbox to bind the connection to.
        /// </summary>
        public static bool UserHasValidMailbox
            {
            get { return userHasValidMailbox; }
            set { userHasValidMailbox = value; }
            }
        /// <summary>
        /// Set when MMC is off.
        /// Set True when SaveAppointment throws a SystemException.
        /// Set False when SaveAppointment does not throw an exception.
        /// </summary>
        internal static bool ExceptionWhileSavingAppointment
            {
            get { return exceptionWhileSavingAppointment; }
            set { exceptionWhileSavingAppointment = value; }
            }
        internal static bool ExceptionConnectingToOffice365
            {
            get { return exceptionConnectingToOffice365; }
            set { exceptionConnectingToOffice365 = value; }
            }

        #endregion

        #region constructor
        /// <summary>
        /// Constructor
        /// </summary>
        static EWS()
            {
            batchedAppointmentsToCreate = new Collection<Item>();
            batchedAppointmentsToChange = new Collection<ItemId>();
            batchedAppointmentsToDelete = new Collection<ItemId>();
            }
        #endregion
        #region connection methods
        /// <summary>
        /// Exchange version 2010 SP1 or above configured with https certificate 
        /// and OAuth security does not prompt for credentials.
        /// </summary>
        /// <returns>String confirming connection with sender, or string.Empty.</returns>
        internal static async Task<string> ConnectToOffice365UsingOAuthAsync()
            {
            string result = string.Empty;
            if (ACalData.MMCDataset.TaskSettings[0].DeploymentMethod == "Deploy to Office365")
                {
                if (isConnected == false)
                    {
                    try
                        {
                        var app = PublicClientApplicationBuilder.Create(ConfigurationManager.AppSettings["appId"])
                            .WithTenantId(ConfigurationManager.AppSettings["tenantId"])
                            .WithClientId(ConfigurationManager.AppSettings["clientId"])
                            .Build();
                        string[] scopes = new string[] { "EWS.AccessAsUser.All" };
                        AuthenticationResult authenticationResult = await app.AcquireTokenInteractive(scopes).ExecuteAsync();
                                
                        // Authentication succeeded so we now have an access token
                        // that we will use to invoke our mail web service.
                        exchangeService = new ExchangeService();
                        exchangeService.Url = new Uri("https://outlook.office365.com/EWS/Exchange.asmx");
                        exchangeService.Credentials = new OAuthCredentials(authenticationResult.AccessToken);

                        isConnected = true;
                        connectedTo = exchangeService.Url.ToString();
                        ExceptionConnectingToOffice365 = false;
                        ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ConnectToOffice365, 1, exchangeService.Url.ToString());
                        result = authenticationResult.Account.ToString();
                        }
                    catch (MsalException msalex)
                        {
                        Log.Error(msalex, "Error acquiring access token:");
                        ExceptionConnectingToOffice365 = true;
                        ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ConnectToOffice365, 1, "MSALException: " + msalex.Message);
                        ConnectionErrorMessage = msalex.Message;
                        }
                    catch (Exception ex)
                        {
                        Log.Error(ex);
                        ExceptionConnectingToOffice365 = true;
                        ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ConnectToOffice365, 1, "SystemException: " + ex.Message);
                        }
                    }
                }
            return result;
            }
        /// <summary>
        /// Creates an ExchangeService (Exchange Web Services) with the credentials provided.
        /// Attempts to connect using Autodiscover with the URL provided.
        /// If a successful connection is made, the Url is stored in the Exchange Service Object.
        /// </summary>
        /// <param name="useURL">Determines whether to use the Url given.</param>
        /// <param name="emailAddress">The email address to connect to Exchange with.</param>
        /// <param name="password">The password used to verify the identity of the caller.</param>
        /// <param name="url">Example: https://[server]/EWS/Exchange.asmx Where [server] is the server or 
        /// CAS array host name.</param>
        /// <param name="userName">The user name of the Windows domain account.</param>
        /// <param name="domain">The name of the domain for the Windows account adding calendar entries.</param>
        /// <returns>String confirming connection with sender, or string.Empty.</returns>
        internal static string ConnectToExchange(bool useURL,
                                               string emailAddress,
                                               string password,
                                               string url,
                                               string userName,
                                               string domain)
            {
            Log.Record("In ExchangeServiceManager.ConnectToExchange");

            string result = string.Empty;

            //-- set up dynamic certificate checking
            ServicePointManager.ServerCertificateValidationCallback
                                  = new RemoteCertificateValidationCallback(CertificateValidationCallBack);

            //-- create service object
            // specify the Exchange server version (2010 SP1) that the web service is compatible with
            exchangeService = new ExchangeService(ExchangeVersion.Exchange2010_SP1);
            try
                {
                if (ACalData.MMCDataset.TaskSettings[0].UseExchange2007)
                    {
                    exchangeService = new ExchangeService(ExchangeVersion.Exchange2007_SP1);
                    }
                }
            catch (SystemException sex)
                {
                Log.Error(sex, "Creating exchangeService object");
                }

            //credentials
            if ((String.IsNullOrEmpty(userName)) || String.IsNullOrEmpty(domain))
                {
                exchangeService.Credentials = new WebCredentials(emailAddress, password);
                }
            else
                {
                exchangeService.Credentials = new WebCredentials(userName, password, domain);
                }
            //-- connect
            try
                {
                if (useURL == true)
                    {
                    exchangeService.Url = new Uri(url);

                    if (TestCallSucceded() == true)
                        {
                        result = "Connected to " + exchangeService.Url;
                        connectedTo = result;
                        isConnected = true;
                        Log.Record(result);
                        }
                    }
                else
                    {
                    exchangeService.AutodiscoverUrl(emailAddress, RedirectionUrlValidationCallback);
                    result = "Connected to " + exchangeService.Url;
                    connectedTo = result;
                    isConnected = true;
                    Log.Record(result);
                    }
                if (exchangeService.Url.ToString().Contains("office365"))
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ConnectToOffice365, 1, exchangeService.Url.ToString());
                else
                    ACalData.UsageLog.AddLogEntry(ACalUsageLog.Action.ConnectToOtherExchange, 1, exchangeService.Url.ToString());
                }
            catch (AutodiscoverLocalException exLocal)
                {
                LogAutoDiscoverLocalExceptionAndShowMessage(exLocal);
                result = string.Empty;
                isConnected = false;
                }
            catch (AccessViolationException exAcces)
                {
                LogAccessViolationExceptionAndShowMessage(exAcces);
                result = string.Empty;
                isConnected = false;
                }
            catch (ServiceRequestException ex)
                {

                if (ex.Message == "The request failed. Unable to connect to the remote server")
                    {
                    Log.Record("Cannot connect to Exchange at "
                                          + exchangeService.Url
                                          );
                    MessageBox.Show("Cannot connect to Exchange at "
                                          + exchangeService.Url
                                          , "Cannot connect to Exchange"
                                          );
                    }

                if (ex.Message.Contains("The remote server returned an error"))
                    {
                    Log.Record("The remote server returned an error "
                                                + exchangeService.Url
                                                );

                    StringBuilder message = new StringBuilder();
                    message.AppendLine("The remote server returned an error.");
                    message.AppendLine();
                    message.AppendLine("This is probably because there is something wrong with the URL");
                    message.AppendLine(url);

                    MessageBox.Show(message.ToString()
                                                , "Cannot connect to Exchange"
                                                );
                    }
                else //more types of ServiceRequestException
                    {
                    //send error x to handler
                    ErrorHandler.Handle(ex);
                    }
                isConnected = false;
                }
            catch (UriFormatException)
                {
                Log.Record("URI Format exception with " + url);

                StringBuilder exMessage = new StringBuilder();
                exMessage.AppendLine("The URL you entered was not recognised as valid to connected to Exchange.");
                exMessage.AppendLine();
                exMessage.AppendLine("For example, the URL to connect to Office 365 via Exchange on-line is ");
                exMessage.AppendLine("https://outlook.office365.com/EWS/Exchange.asmx");
                MessageBox.Show(exMessage.ToString(), "URL not recognised");

                result = string.Empty;
                isConnected = false;
                }
            catch (SystemException ex)
                {
                //send error x to handler
                ErrorHandler.Handle(ex);
                isConnected = false;
                }

            Log.Record("Leaving ConnectToExchange");
            Log.BlankLine();

            return result;
            }

        /// <summary>
        /// Logs exception information in application log and shows message for user.
        /// </summary>
        /// <param name="exAcces"></param>
        private static void LogAccessViolationExceptionAndShowMessage(AccessViolationException exAcces)
            {
            Log.Record("AccessViolationException");
            Log.Record(exAcces.ToString());
            StringBuilder message = new StringBuilder();
            message.AppendLine("Academic Calendar could not contact you Exchange Server.");
            message.AppendLine();
            message.AppendLine("This may be because there is a problem with Internet access.");
            MessageBox.Show(message.ToString()
                , "Cannot connect to Exchange"
                );
            }

        /// <summary>
        /// Logs exception information in application log and shows message for user.
        /// </summary>
        /// <param name="exLocal"></param>
        private static void LogAutoDiscoverLocalExceptionAndShowMessage(AutodiscoverLocalException exLocal)
            {
            Log.Record("AutodiscoverLocalException");
            Log.Record(exLocal.ToString());
            StringBuilder message = new StringBuilder();
            message.AppendLine("The auto-discover service could not find your Exchange Server");
            message.AppendLine();
            message.AppendLine("Please check the email address and password are correct.");
            message.AppendLine();
            message.AppendLine("If these are correct and connecting to Exchange requires Internet access please check your Internet access.");
            message.AppendLine();
            message.AppendLine("After three tries this form will close.");
            MessageBox.Show(message.ToString()
                , "Cannot connect to Exchange"
                );
            }

        /// <summary>
        /// Validates the server certificate, accepting self-signed certificates with an untrusted root.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="certificate"></param>
        /// <param name="chain"></param>
        /// <param name="sslPolicyErrors"></param>
        /// <returns></returns>
        private static bool CertificateValidationCallBack(
                            object sender,
                            X509Certificate certificate,
                            X509Chain chain,
                            SslPolicyErrors sslPolicyErrors)
            {
            //------------ validate ------------
            //If there are no errors
            if (sslPolicyErrors == SslPolicyErrors.None)
                {
                return true;
                }

            Log.Record("In clsExchangeServiceManager: CertificateValidationCallBack");
            Log.Record("sslPolicyErrors: " + sslPolicyErrors.ToString());

            // if there are errors in the certificate chain, look at each error to determine the cause
            if ((sslPolicyErrors & SslPolicyErrors.RemoteCertificateChainErrors) != 0)
                {
                if (chain != null && chain.ChainStatus != null)
                    {
                    foreach (X509ChainStatus status in chain.ChainStatus)
                        {
                        if ((certificate.Subject == certificate.Issuer) &&
                             (status.Status == X509ChainStatusFlags.UntrustedRoot))
                            {
                            // Self-signed certificates with an untrusted root are valid
                            continue;
                            }
                        else
                            {
                            if (status.Status != X509ChainStatusFlags.NoError)
                                {
                                // If there are any other errors in the certificate chain, the certificate is invalid,
                                // so the method returns false
                                Log.Record("CertificateValidationCallBack returns False");
                                Log.BlankLine();
                                return false;
                                }
                            }
                        }
                    }
                Log.Record("CertificateValidationCallBack returns True");
                Log.BlankLine();
                return true;
                }
            else
                {
                Log.Record("CertificateValidationCallBack returns False");
                Log.BlankLine();
                return false;
                }
            }
        /// <summary>
        /// Ensures that the redirection URL that the service will use for Autodiscover is valid for the call.
        /// </summary>
        /// <param name="redirectionUrl"></param>
        /// <returns></returns>
        private static bool RedirectionUrlValidationCallback(String redirectionUrl)
            {
            Log.Record("");
            Log.Record("In clsExchangeServiceManager: RedirectionUrlValidationCallback");
            Log.Record("URI: " + redirectionUrl);

            bool valid = false;
            Uri redirectionUri = new Uri(redirectionUrl);
            if (redirectionUri.Scheme == "https")
                {
                Log.Record("URI validated");
                valid = true;
                }
            else
                {
                Log.Record("URI NOT validated");
                }
            return valid;
            }
        /// <summary>
        /// Returns true if the service call succeeded.
        /// </summary>
        /// <returns></returns>
        internal static bool TestCallSucceded()
            {
            ContactsFolder folder = ContactsFolder.Bind(
                                                        exchangeService,
                                                        WellKnownFolderName.Contacts
                                                        );
            if (folder == null)
                {
                Log.Record("Test connection failed.");
                return false;
                }
            Log.Record("Test connection succeeded.");
            return true;
            }

        internal static void ImpersonateUser(string selectedUserEmail)
            {
            try
                {
                exchangeService.ImpersonatedUserId
                                        = new ImpersonatedUserId(
                                                                 ConnectingIdType.SmtpAddress,
                                                                 selectedUserEmail
                                                                 );
                currentMailbox = selectedUserEmail;
                TestConnection();
                }
            catch (SystemException ex)
                {
                ErrorHandler.Handle(ex);
                }
            }
        /// <summary>
        /// Binds to a fixed instances of the Contacts folder for the specified email to see if it results in an error
        /// that indicates the account does not have a mailbox.
        /// </summary>
        /// <returns>Returns true if the account has a mailbox.</returns>
        internal static bool ImpersonatedMailBoxIsValid(string selectedUserEmail)
            {
            try
                {
                exchangeService.ImpersonatedUserId
                                        = new ImpersonatedUserId(
                                                                 ConnectingIdType.SmtpAddress,
                                                                 selectedUserEmail
                                                                 );
                currentMailbox = selectedUserEmail;

                ContactsFolder folder = ContactsFolder.Bind(
                                                            exchangeService,
                                                            WellKnownFolderName.Contacts
                                                            );
                if (folder == null)
                    {
                    Log.Record(currentMailbox + ": Test connection failed.");
                    isConnected = false;
                    MMC.UpdateOnScreenFeedbackAndLog(
                        selectedUserEmail + " does not have a valid mailbox"
                        , true
                        , true
                        , true
                        );
                    return false;
                    }
                Log.Record(currentMailbox + ": Test connection succeeded.");
                userHasValidMailbox = true;
                isConnected = true;
                return true;
                }
            catch (Exception sex)
                {
                MMC.UpdateOnScreenFeedbackAndLog(
                    selectedUserEmail + ": " + sex.Message
                    , true
                    , true
                    , true
                    );
                if (sex.Message != "The SMTP address has no mailbox associated with it.")
                    {
                    //any other error is of interest...
                    Log.Error(sex, "user email: " + selectedUserEmail);
                    }

                ExceptionWhileSavingAppointment = true;
                //do not call ExceptionRequiresReturn - that's for
                //  creating appointments, not setting up PR_ properties.

                return false;
                }
            }

        /// <summary>
        /// Binds to a fixed instances of the Contacts folder that the logged on user has access to and updates IsConnected,
        /// according to the success or failure of this call.
        /// </summary>
        /// <returns>Returns true or false to reflect the success of the test.</returns>
        internal static bool TestConnection()
            {
            try
                {
                ContactsFolder folder = ContactsFolder.Bind(
                                                            exchangeService,
                                                            WellKnownFolderName.Contacts
                                                            );
                if (folder == null)
                    {
                    Log.Record("Test connection failed.");
                    isConnected = false;
                    return false;
                    }
                Log.Record("Test connection succeeded.");
                isConnected = true;
                return true;
                }
            catch (Exception se)
                {
                userHasValidMailbox = false;
                exceptionWhileSavingAppointment = true;

                if (se.Message == "The SMTP address has no mailbox associated with it.")
                    {
                    // dont log or show it if simply just doesnt have a mailbox
                    return false;
                    }

                MMC.UpdateOnScreenFeedbackAndLog(
                    CurrentMailbox + ": " + se.Message
                    , true
                    , true
                    , false
                    );
                //any other error is of interest...
                Log.Error(se, CurrentMailbox);
                return false;
                }
            }

        #endregion
        #region appointment methods
        internal static string CreateOrUpdateAppointmentWithExchangeOrAddToBatch(clsACalAppointment oApt)
            {
            switch (MMC.SelectedActionMode)
                {
                case MMC.ActionMode.Create:
                    return CreateAppointmentWithExchangeOrAddToBatch(oApt);
                case MMC.ActionMode.UpdateTT:
                    if (oApt.UpdateAction == "None")
                        {
                        return string.Empty;
                        }

                    return AddAppointmentsToRelevantBatch(oApt);
                default:
                    return string.Empty;
                }
            }

        /// <summary>
        /// Creates a new appointment with the current Exchange Service Object, or adds it to the relevant batch,
        /// according to the status of UsingBatchMode.
        /// </summary>
        /// <param name="aCalApt"></param>
        /// <returns> Returns a sentence describing whether the appointment was created or updated,
        /// or if this is not clear, returns String.Empty instead. </returns>
        internal static string CreateAppointmentWithExchangeOrAddToBatch(clsACalAppointment aCalApt)
            {
            string result = string.Empty;
            try
                {
                // exit early in case of creating the apts via win form without valid licence
                if (!MMC.LicenceAllowsAddingAppointmentsToExchange())
                    {
                    MMC.ShowEvaluationLimitReachedMessage();
                    return ACalStrings.MmcEvalLimitReached;
                    }
                Appointment oApt = ExchangeAppointmentFromACalAppointment(aCalApt);

                // use batch if using batch mode
                if (usingBatchMode)
                    {
                    AddAppointmentToBatchForCreation(oApt);
                    }
                else if (MatchingExchangeAppointmentAlreadyExists(oApt))
                    {
                    AppointmentsSkippedPerCalendar++;
                    AppointmentsSkippedTotal++;
                    }
                else
                    {
                    // normal save to exchange server (or folder pointed to by
                    // exchange service)
                    SaveAppointment(oApt);
                    IncrementAppointmentsCreatedTally(1);
                    }
                }
            catch (SystemException ex)
                {
                ErrorHandler.Handle(ex);
                Log.Record(ex.Message);
                }
            return result;
            }

        /// <summary>
        /// Makes a EWS Managed API appointment item from the supplied academic calendar appointment.
        /// </summary>
        /// <param name="acalApt"></param>
        /// <returns></returns>
        private static Appointment ExchangeAppointmentFromACalAppointment(
                                            clsACalAppointment acalApt
                                            )
            {
            Appointment appointment = new Appointment(exchangeService);
            appointment.Subject = acalApt.Subject;
            appointment.Body = acalApt.Body;
            appointment.Location = acalApt.Location;
            appointment.IsAllDayEvent = acalApt.AllDay;
            appointment.LegacyFreeBusyStatus = LegacyFreeBusyStatus.Busy;

            SetAppointmentStartAndEnd(
                        acalApt.StartDate,
                        acalApt.EndDate,
                        acalApt.AllDay,
                        acalApt.StartTime,
                        acalApt.EndTime,
                        appointment
                        );
            SetAppointmentReminder(
                        acalApt.StartDate,
                        acalApt.ReminderMinutes,
                        appointment
                        );
            SetAppointmentCategories(acalApt.Category, appointment);

            return appointment;
            }
        /// <summary>
        /// Parses semicolon delimited string of categories and puts in into meeting categories.
        /// Does nothing if passed nothing.
        /// </summary>
        /// <param name="category"></param>
        /// <param name="appointment"></param>
        private static void SetAppointmentCategories(string category, Appointment appointment)
            {
            if (String.IsNullOrEmpty(category) == false)
                {
                StringList categories = new StringList();
                if (category.Contains(','))
                    {
                    //comma seperated list can have optional spaces after commas
                    string[] cats = category.Split(',');
                    for (int i = 0; i < cats.Length; i++)
                        {
                        categories.Add(cats[i].Trim());
                        }
                    }
                else
                    {
                    categories.Add(category);
                    }
                appointment.Categories = categories;
                }
            }
        /// <summary>
        /// Turns the reminder off if the number of minutes entered is zero.
        /// Assumes the date is valid.
        /// </summary>
        /// <param name="startDate"></param>
        /// <param name="reminder"></param>
        /// <param name="appointment"></param>
        private static void SetAppointmentReminder(
                        DateTime startDate,
                        int reminder,
                        Appointment appointment
                        )
            {
            if (reminder > 0)
                {
                appointment.ReminderDueBy = startDate;
                appointment.ReminderMinutesBeforeStart = reminder;
                appointment.IsReminderSet = true;
                }
            else
                {
                appointment.IsReminderSet = false;
                appointment.ReminderMinutesBeforeStart = 0;
                }
            }
        /// <summary>
        /// Sets the start and end dates of the appointment.
        /// If AllDay then sets the times to the supplied dates, and adds one day to the end date.
        /// </summary>
        /// <param name="startDate"></param>
        /// <param name="endDate"></param>
        /// <param name="allDay"></param>
        /// <param name="startTime"></param>
        /// <param name="endTime"></param>
        /// <param name="appointment"></param>
        private static void SetAppointmentStartAndEnd(
                                DateTime startDate,
                                DateTime endDate,
                                bool allDay,
                                DateTime startTime,
                                DateTime endTime,
                                Appointment appointment
                                )
            {
            if (allDay == true)
                {
                appointment.Start = startDate;
                //An all day appt ends on after midnight of last day - so add one day here...
                appointment.End = endDate.AddDays(1);
                }
            else
                {
                appointment.Start = startDate + startTime.TimeOfDay;
                appointment.End = endDate + endTime.TimeOfDay;
                }
            }
        /// <summary>
        /// Stores exception information in ErrorHandlerLog.
        /// Does not save item if exception.
        /// </summary>
        /// <param name="appointment"></param>
        private static void SaveAppointment(Appointment appointment)
            {
            try
                {
                // save the appointment, assumes a connection to Exchange is already open
                ExceptionWhileSavingAppointment = false;
                appointment.Save(SendInvitationsMode.SendToNone);
                }
            catch (SystemException ex)
                {
                HandleExcpetionFromExchange(ex);
                }
            }

        /// <summary>
        /// Looks for an existing appointment in the connected Exchange server that has the same
        /// subject and start date.
        /// Requires connected EWS.exchangeService.
        /// </summary>
        /// <param name="existingApt"></param>
        /// <returns>Returns true if a matching appointment does exist, otherwise returns false.</returns>
        private static bool MatchingExchangeAppointmentAlreadyExists(Appointment existingApt)
            {
            //skip if existin appointment has no subject
            if (string.IsNullOrEmpty(existingApt.Subject))
                {
                return false;
                }
            string debugFilterItems = string.Empty;
            try
                {
                // try and build the debug string. either case result in 
                // displaying message or logging for the debugging purposes.
                try
                    {
                    if (string.IsNullOrEmpty(existingApt.Subject))
                        {
                        debugFilterItems = "Empty subject";
                        }
                    else
                        {
                        debugFilterItems = existingApt.Subject;
                        }
                    debugFilterItems += " " + existingApt.Start.ToLongDateString();
                    }
                catch
                    {
                    if (string.IsNullOrEmpty(debugFilterItems))
                        {
                        debugFilterItems = "constructing debugFilterItems failed";
                        }
                    }
                //Set up variables to be used later.
                FindItemsResults<Item> searchResults = null;
                //Limit result to 10 items.
                ItemView itemView = new ItemView(10);
                //Request specific properties.
                //This is important as its is not possible search Exchange using properties which
                //were not requested here.
                itemView.PropertySet = new PropertySet(
                                                        BasePropertySet.IdOnly,
                                                        ItemSchema.Subject,
                                                        AppointmentSchema.Start);
                //Create a collection of searches to be used
                SearchFilter.SearchFilterCollection sfCollection = new SearchFilter.SearchFilterCollection(LogicalOperator.And);
                //Add search string to the search filter collection.
                //Search in the Subject, meaning the title of the appointment.
                sfCollection.Add(new SearchFilter.ContainsSubstring(ItemSchema.Subject, existingApt.Subject));
                //Add a start date. 
                sfCollection.Add(new SearchFilter.IsEqualTo(AppointmentSchema.Start, existingApt.Start));

                // search for calendar entries in user mailbox specified and return the amount.
                searchResults = exchangeService.FindItems(
                                                            WellKnownFolderName.Calendar,
                                                            sfCollection,
                                                            itemView
                                                            );
                if (searchResults.TotalCount > 0) return true;
                return false;
                }
            catch (SystemException sex)
                {
                if (sex.Message.Contains("The SMTP address has no mailbox") == true)
                    {
                    userHasValidMailbox = false;
                    }
                else if (sex.Message.StartsWith("The account does not have permission to impersonate the requested user.") == true)
                    {
                    accountDoesNotHavePermissionToImpersonate = true;
                    ShowMessageAccountDoesNotHavePermissionToImpersonate();
                    }
                else
                    {
                    ErrorHandler.Handle(sex, "", "Debug string: " + debugFilterItems);
                    }
                return false; //a return value is required but is only used in MMC mode.
                }
            }

        /// <summary>
        /// If batch mode, adds the apt to the batch for creation using the email address of the selected staff for this iteration.
        /// If not, jusdt adds the appointment using the url and credentials supplied.
        /// </summary>
        /// <param name="aCalApt"></param>
        /// <returns></returns>
        private static string AddAppointmentsToRelevantBatch(clsACalAppointment aCalApt)
            {
            string result = string.Empty;
            switch (aCalApt.UpdateAction)
                {
                case "Create":
                    Appointment appointment = ExchangeAppointmentFromACalAppointment(aCalApt);
                    batchedAppointmentsToCreate.Add(appointment);
                    result = ACalStrings.AddedToBatchToCreate;
                    break;
                case "Change":
                    result = FindMatchingExistingAppointmentsAndAddToRelevantBatch(aCalApt);
                    break;
                case "Delete":
                    result = FindMatchingExistingAppointmentsAndAddToRelevantBatch(aCalApt);
                    break;
                default:
                    break;
                }
            return result;
            }

        private static string FindMatchingExistingAppointmentsAndAddToRelevantBatch(clsACalAppointment aCalApt)
            {
            FindItemsResults<Item> results = FoundCalendarItemsMatching(aCalApt);

            // Display the subject and start time of items that match our
            // search query.
            if (results.Count() > 0)
                {
                foreach (Item item in results)
                    {
                    // By definition only apts, not contacts, tasks
                    if (item is Appointment)
                        {
                        Appointment aptToChangeOrDelete = item as Appointment;
                        if (aptToChangeOrDelete != null)
                            {
                            switch (aCalApt.UpdateAction)
                                {
                                case "Change":
                                    batchedAppointmentsToDelete.Add(aptToChangeOrDelete.Id);
                                    Appointment aptCreatedFromAcalApt = ExchangeAppointmentFromACalAppointment(aCalApt);
                                    batchedAppointmentsToCreate.Add(aptCreatedFromAcalApt);
                                    return ACalStrings.AddedToBatchToCreateThenDelete;
                                case "Delete" when aptToChangeOrDelete.Subject == aCalApt.Subject:
                                    batchedAppointmentsToDelete.Add(aptToChangeOrDelete.Id);
                                    return ACalStrings.AddedToBatchToDelete;
                                default:
                                    break;
                                    }
                            }
                        }
                    }
                }
            return string.Empty;
            }
        private static Appointment NewAppointmentWithoutID(clsACalAppointment aCalApt, Appointment oldExchApt)
            {
            Appointment newAptToUpdateWith = new Appointment(exchangeService);
            try
                {
                newAptToUpdateWith.Body = aCalApt.Body;
                } 
            catch (Exception)
                {
               
                }
            newAptToUpdateWith.Categories.Add(aCalApt.Category);
            newAptToUpdateWith.Culture = oldExchApt.Culture;
            newAptToUpdateWith.End = oldExchApt.End;
            newAptToUpdateWith.IsAllDayEvent = aCalApt.AllDay;
            newAptToUpdateWith.ItemClass = oldExchApt.ItemClass;
            newAptToUpdateWith.Location = aCalApt.Location;
            newAptToUpdateWith.Start = oldExchApt.Start;
            newAptToUpdateWith.Subject = aCalApt.Subject;
            return newAptToUpdateWith;
            }
        /// <summary>
        /// Satisfies requirement to alert user flagged in scenario where error occurs when trying to
        /// create an associated logon user (delegate) appointment in primary mailbox
        /// of use account due to NoPermissionToImpersonateErrorMessage. 
        /// </summary>
        internal static void ShowMessageAccountDoesNotHavePermissionToImpersonate()
            {
            MessageBox.Show(ACalStrings.NoPermissionToImpersonateFullerMessageForUser
                                       , "Insufficient privilege"
                                       , MessageBoxButtons.OK);
            }

        #endregion

        #region General exception handling
        /// <summary>
        /// Updates on screen feedback and logs error.
        /// Sets flag to notify error occured while saving appointment.
        /// </summary>
        /// <param name="ex"></param>
        internal static void HandleExcpetionFromExchange(Exception ex)
            {
            exceptionWhileSavingAppointment = true;
            if (ex.Message.Contains(ACalStrings.NoSmtpMailBoxMessage) || ex.Message == ACalStrings.NoMailboxWithSuchGUID)
                {
                //this exception will be thrown if the logged on user does not have a mailbox.
                //no point in logging it - instead report it to the user.
                //and set flag so that rest of the batch is skipped.
                userHasValidMailbox = false;
                MMC.UpdateOnScreenFeedbackAndLog(currentMailbox + ": " + ACalStrings.NoSmtpMailBoxMessage
                                                    , true
                                                    , true
                                                    , false
                                                    );
                }
            else if (ex.Message.StartsWith(ACalStrings.NoPermissionToImpersonateErrorMessage))
                {
                accountDoesNotHavePermissionToImpersonate = true;
                ShowMessageAccountDoesNotHavePermissionToImpersonate();
                MMC.UpdateOnScreenFeedbackAndLog(ACalStrings.NoPermissionToImpersonateErrorMessage
                                                    , true
                                                    , true
                                                    , false
                                                    );
                }
            else
                {
                ErrorHandler.Handle(ex);
                MMC.UpdateOnScreenFeedbackAndLog("Error: " + ex.Message
                                                    , true
                                                    , true
                                                    , true
                                                    );
                }
            }
        /// <summary>
        /// Checks to see whether an exception was raised by EWS, who raises it and what to do about it.
        /// </summary>
        /// <returns></returns>
        internal static bool ExceptionRequiresReturn()
            {
            if (exceptionWhileSavingAppointment == true)
                {
                if (userHasValidMailbox == false)
                    {
                    //because if user does not have a mailbox there is no point in
                    //continuing to do this job for this user, so exit
                    return true;
                    }
                if (accountDoesNotHavePermissionToImpersonate == true)
                    {
                    //because user will not be able to create anything if no permission to impersonate
                    //so skip to next user
                    return true;
                    }
                //otherwise there may be other users who can make their appointments
                GetUsersResponseAfterErrorCreatingAppointment();
                exceptionWhileSavingAppointment = false;
                if (MMC.SkipToNextSelectedStaff == true)
                    {
                    return true;
                    }
                if (MMC.CancelMmcWizard == true)
                    {
                    return true;
                    }
                return false; //keep on trying to make appointments
                }
            return false; //no error happened so do not exit loop
            }
        private static void GetUsersResponseAfterErrorCreatingAppointment()
            {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("There was a problem creating the last appointment.");
            sb.AppendLine();
            sb.AppendLine("Click Yes to ignore it and carry on.");
            sb.AppendLine();
            sb.AppendLine("Click No to skip the rest of the appointments for " + currentMailbox + " and try the next person.");
            sb.AppendLine();
            sb.AppendLine("Click Cancel to cancel the creation of all appointments.");
            DialogResult response = MessageBox.Show(sb.ToString()
                                            , "Continue?"
                                            , MessageBoxButtons.YesNoCancel
                                            );
            if (response == DialogResult.No)
                {
                MMC.SkipToNextSelectedStaff = true;
                MMC.UpdateOnScreenFeedbackAndLog("User chose to skip to next mailbox/email address", true, true, true);
                }
            if (response == DialogResult.Cancel)
                {
                MMC.CancelMmcWizard = true;
                MMC.UpdateOnScreenFeedbackAndLog("User canceled creation of appointments", true, true, true);
                }
            if (response == DialogResult.Yes)
                {
                MMC.CancelMmcWizard = false;
                MMC.SkipToNextSelectedStaff = false;
                }
            }

        #endregion
        #region category and color methods
        /// <summary>
        /// Adds each common category from the ACal data to the mailbox specified by the connection made
        /// using exchange service.
        /// NOTE: the only way to get the user mailbox is to use version control 2010 SP1 with impersonation.
        /// </summary>
        /// <param name="staff">
        ///  The staff need to be passed if timetable categories are in use. 
        ///  This is to ensure that the timetable categories are added in the list as well.
        /// </param>
        internal static bool AddCategoriesToExchangeUsersMasterList(string staff)
            {
            try
                {
                // first bind to the mailbox's master category list and add the proper categories if necessary
                MasterCategoryList oMCL = MasterCategoryList.Bind(exchangeService);
                if (oMCL != null)
                    {
                    AddCategoriesFromCommonList(oMCL);
                    AddTimetableCategoriesIfNeeded(oMCL, staff);                    
                    //*** save the updated list ***                    
                    oMCL.Update();
                    return true;
                    }
                return false;                
                }
            catch (SystemException ex)
                {
                HandleExcpetionFromExchange(ex);
                return false;
                }
            }
        /// <summary>
        /// Loops through the common categories list adding each to the list of categories
        /// </summary>
        /// <param name="masterCategoryList"></param>
        private static void AddCategoriesFromCommonList(MasterCategoryList masterCategoryList)
            {
            foreach (ACalMcmDataset.CommonCategoriesRow category in ACalData.MMCDataset.CommonCategories)
                {              
                AddOrUpdateCategoryInUsersExchangeMasterCategoryList(masterCategoryList, category.Name, category.ColourName);
                }
            }
        /// <summary>
        /// Adds the timetable categories of the staff member to the list when individual timetables are in use.
        /// </summary>
        /// <param name="masterCategoryList"></param>
        /// <param name="staff"></param>
        private static void AddTimetableCategoriesIfNeeded(MasterCategoryList masterCategoryList, string staff)
            {
            if (ACalData.MMCDataset.TaskSettings[0].IndividualTimetables == true)
                {
                ACalData.MMCDataset.CreateTimetableCategories(staff);
                foreach (ACalMcmDataset.TimetableCategoriesRow category in ACalData.MMCDataset.TimetableCategories)
                    {
                    AddOrUpdateCategoryInUsersExchangeMasterCategoryList(masterCategoryList, category.Name, category.ColourName);
                    }
                }
            }
        /// <summary>
        /// Checks the master category list first to see if the named category exists.
        /// If it does not then adds it with the given colour.
        /// If it does then changes its colour if necessary.
        /// </summary>
        private static void AddOrUpdateCategoryInUsersExchangeMasterCategoryList(MasterCategoryList masterCategoryList, string name, string colourName)
            {
            Category foundCat = ExistingCategory(masterCategoryList, name);
            if (foundCat == null)
                {
                AddCategoryToUsersExchangeMasterCategoryList(masterCategoryList
                                                              , name
                                                              , colourName
                                                              );
                }
            else
                {
                CheckAndUpdateExistingCategoryColour(foundCat, colourName);
                }            
            }

        /// <summary>
        /// Adds a category to the master category list of the mailbox specified by exchange service.
        /// </summary>
        /// <param name="masterList"></param>
        /// <param name="categoryName"></param>
        /// <param name="colourName"></param>
        private static void AddCategoryToUsersExchangeMasterCategoryList(
                                                    MasterCategoryList masterList
                                                  , string categoryName
                                                  , string colourName
                                                  )
            {
            Category catItem = new Category();
            catItem.Name = categoryName;
            catItem.Color = ACalCategories.ExchangeCategoryColorFromName(colourName);
            catItem.Id = Guid.NewGuid();
            //*** add new category to list ***
            masterList.Categories.Add(catItem);
            }

        /// <summary>
        /// Checks that the colour specified is the color value of the category foundCat.
        /// If not changes foundCat's color to the color specified.
        /// </summary>
        /// <param name="foundCat"></param>
        /// <param name="colour"></param>
        private static void CheckAndUpdateExistingCategoryColour(Category foundCat, string colour)
            {
            CategoryColor colColor = ACalCategories.ExchangeCategoryColorFromName(colour);
            if (foundCat.Color != colColor)
                {
                //*** update colour in cat list item ***
                foundCat.Color = colColor;
                }
            }

        /// <summary>
        /// Returns the category in the list with the given name, or null if there is none.
        /// </summary>
        /// <param name="list"></param>
        /// <param name="catToMatch"></param>
        /// <returns></returns>
        private static Category ExistingCategory(MasterCategoryList list, string catToMatch)
            {
            //init scan loop
            foreach (Category thisCat in list.Categories)
                {
                if (thisCat.Name == catToMatch)
                    {
                    return thisCat;
                    }
                }
            return null;
            }

        #endregion
        #region delete appointments methods

        /// <summary>
        /// Delete appointments from a calendar according to category and date range supplied.
        /// Ignore case of categories when comparing
        /// </summary>
        /// <param name="searchCategory"></param>
        /// <param name="dateRangeStart"></param>
        /// <param name="dateRangeEnd"></param>
        /// <param name="frm"></param>
        /// <param name="staffCode"></param>
        internal static void DeleteAppointmentsInExchangeSinglyByCategory(
                                                        string searchCategory
                                                      , DateTime dateRangeStart
                                                      , DateTime dateRangeEnd
                                                      , System.Windows.Forms.Form frm
                                                      , string staffCode
                                                      , bool ignoreCase
                                                      )
            {
            MMC.UpdateOnScreenFeedbackAndLog(
                "Deleting " + searchCategory + " appointments for " + currentMailbox
                , true
                , true
                , true
                );
            frm.Cursor = System.Windows.Forms.Cursors.WaitCursor;

            //set up tallying
            AppointmentsDeletedPerCalendar = 0;

            // store settings here so not retrieving inside loop
            string searchText = ACalData.MMCDataset.TaskSettings[0].SearchText;
            bool confirmDeletions = ACalData.MMCDataset.TaskSettings[0].ConfirmDeletions;
            //loop through all the appointments within the calendar object,
            //searching for and deleting appointments according to category.
            ItemView v = new ItemView(int.MaxValue);
            foreach (Appointment apt in AllCalendarAppointments(v))
                {
                //v2.5 loop through properties of the appointment looking for the category and for search text
                if (AptIsWithinValidDateRange(apt, dateRangeStart, dateRangeEnd))
                    {
                    if (SearchParametersMatchAppointment(searchCategory, 
                                                            searchText, 
                                                            apt, 
                                                            ignoreCase))
                        {
                        try // need to catch any exception thrown by ews here
                            {
                            MMC.UpdateOnScreenFeedbackAndLog(
                                "Deleting " + 
                                        searchCategory + " appointment for " + 
                                        staffCode + " on " + 
                                        apt.Start.Date.ToShortDateString()
                                , true
                                , false
                                , false
                                );

                            if (confirmDeletions == true)
                                {
                                DialogResult response = MessageBox.Show("Delete '" +
                                                                            apt.Subject +
                                                                            " on " +
                                                                            apt.Start.ToString() +
                                                                            " in the calendar for " +
                                                                            staffCode + "?"
                                                                        , "Delete?"
                                                                        , MessageBoxButtons.YesNoCancel
                                                                        );
                                switch (response)
                                    {
                                    case DialogResult.No:
                                        break;
                                    case DialogResult.Yes:
                                        apt.Delete(DeleteMode.MoveToDeletedItems);
                                        AppointmentsDeletedPerCalendar++;
                                        break;
                                    case DialogResult.Cancel:
                                        MMC.UpdateOnScreenFeedbackAndLog(
                                            AppointmentsDeletedPerCalendar.ToString()
                                            + " " + searchCategory + " appointments deleted for "
                                            + currentMailbox
                                            , true
                                            , true
                                            , false
                                            );
                                        return;
                                    default:
                                        break;
                                    }
                                }
                            else
                                {
                                apt.Delete(DeleteMode.MoveToDeletedItems);
                                AppointmentsDeletedPerCalendar++;
                                }
                            }
                        catch (SystemException ex)
                            {
                            HandleExceptionFromDeletion(searchCategory
                                                      , dateRangeStart
                                                      , dateRangeEnd
                                                      , ex
                                                      );
                            }
                        } //if category or search string matches...
                    } //If DateRangeValidDates
                } // foreach appointment
            MMC.UpdateOnScreenFeedbackAndLog(
                    AppointmentsDeletedPerCalendar.ToString()
                    + " " + searchCategory + " appointments deleted for "
                    + currentMailbox
                    , true
                    , true
                    , false
                    );
            }

        private static bool SearchParametersMatchAppointment(
                                                        string searchCategory
                                                      , string searchText
                                                      , Appointment apt
                                                      , bool ignoreCase
                                                      )
            {
            bool result = false;
            string aptCategories = apt.Categories.ToString();
            // if a search category has been set, 
            // the category can be considered for appointment or subject search
            // if a search text has been set, 
            // the subject can be checked for the search text
            if (string.IsNullOrEmpty(searchText)
                || string.IsNullOrEmpty(searchCategory))
                {
                // search text with no search category supplied
                if (string.IsNullOrEmpty(searchCategory)
                    && SearchTextFoundInSubject(apt, searchText, ignoreCase))
                    {
                    result = true;
                    }
                // search category with no seach text supplied
                if (string.IsNullOrEmpty(searchText)
                    && aptCategories.Contains(searchCategory))
                    {
                    result = true;
                    }
                }
            // user chose to search for all appointments of
            // a certain category/subject
            else if (aptCategories.Contains(searchCategory)
                    && SearchTextFoundInSubject(apt, searchText, ignoreCase))
                {
                result = true;
                }
            return result;
            }

        private static Collection<Appointment> AllCalendarAppointments(ItemView v)
            {
            Collection<Appointment> all = new Collection<Appointment>();
            FindItemsResults<Item> results;
            do
                {
                results = exchangeService.FindItems(WellKnownFolderName.Calendar, v);
                foreach (Appointment apt in results)
                    {
                    all.Add(apt);
                    }
                if (results.NextPageOffset.HasValue)
                    {
                    v.Offset = results.NextPageOffset.Value;
                    }
                }
            while (results.MoreAvailable && results.NextPageOffset.HasValue);
            return all;
            }

        private static bool SearchTextFoundInSubject(Appointment apt, string searchText, bool ignoreCase)
            {
            string subject = apt.Subject ?? string.Empty;
            if (ignoreCase)
                {
                if (subject.ToLower().Contains(searchText.ToLower()))
                    {
                    return true;
                    }
                }
            else
                {
                if (subject.Contains(searchText))
                    {
                    return true;
                    }
                }
            return false;
            }
        /// <summary>
        /// If the date range is provided then the appointment must lie within it for this method to return true.
        /// </summary>
        /// <param name="apt"></param>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        private static bool AptIsWithinValidDateRange(Appointment apt, DateTime start, DateTime end)
            {
            if (DateRangeHasValidDates(start, end))
                {
                if (AppointmentIsWithinDateRange(apt, start, end))
                    {
                    return true;
                    }
                else
                    {
                    return false;
                    }
                }
            return false;
            }
        /// <summary>
        /// Returns true iff start and end both have valid values.
        /// </summary>
        /// <param name="start"></param>
        /// <param name="end"></param>
        /// <returns></returns>
        private static bool DateRangeHasValidDates(DateTime start, DateTime end)
            {
            if (start != DateTime.MinValue && end != DateTime.MinValue)
                {
                return true;
                }
            return false;
            }

        private static bool AppointmentIsWithinDateRange(Appointment apt, DateTime start, DateTime end)
            {
            if (apt.IsAllDayEvent)
                {
                if (apt.Start.Date >= start)
                    {
                    if (apt.End.Date <= end.AddDays(1))
                        {
                        return true;
                        }
                    }
                return false;
                }
            else
                {
                if (apt.Start.Date >= start)
                    {
                    if (apt.End.Date <= end)
                        {
                        return true;
                        }
                    }
                return false;
                }
            }

        /// <summary>
        /// Logs any UNHANDLED error caused when deleting.
        /// Known handled errors:
        /// no smtp mailbox
        /// (can occur when trying to impersonate collaborator who does not have a mailbox)
        /// </summary>
        /// <param name="category">Deleting category - used to provide sensible message to user when no mailbox</param>
        /// <param name="start">Start of range of dates to be deleted</param>
        /// <param name="end">End of range of dates to be deleted</param>
        /// <param name="ex"></param>
        private static void HandleExceptionFromDeletion(string category, DateTime start, DateTime end, SystemException ex)
            {
            if (ex.Message.Contains(ACalStrings.NoSmtpMailBoxMessage) == true)
                {
                //this exception will be thrown if the logged on user does not have a mailbox.
                //no point in logging it - instead report it to the user.
                //and set flag so that rest of the batch is skipped.
                userHasValidMailbox = false;
                MMC.UpdateOnScreenFeedbackAndLog(currentMailbox + ": " + ACalStrings.NoSmtpMailBoxMessage
                                                    , true
                                                    , true
                                                    , false
                                                    );
                }
            else if (ex.Message.StartsWith(ACalStrings.NoPermissionToImpersonateErrorMessage) == true)
                {
                accountDoesNotHavePermissionToImpersonate = true;
                ShowMessageAccountDoesNotHavePermissionToImpersonate();
                MMC.UpdateOnScreenFeedbackAndLog(ACalStrings.NoPermissionToImpersonateErrorMessage
                                                    , true
                                                    , true
                                                    , false
                                                    );
                }
            else
                {
                ErrorHandler.Handle(ex, "Deleting", " Category: " + category
                                                    + ", Start: " + start.ToString()
                                                    + ", End: " + end.ToString());
                MMC.UpdateOnScreenFeedbackAndLog("Error: " + ex.Message
                                                    , true
                                                    , true
                                                    , true
                                                    );
                }
            }
        #endregion

        #region batch handling methods

        internal static void ClearBatchedAppointments()
            {
            ClearBatchedAppointmentsToCreate();
            ClearBatchedAppointmentsToDelete();
            }

        private static void ClearBatchedAppointmentsToCreate()
            {
            if (usingBatchMode)
                {
                if (batchedAppointmentsToCreate == null)
                    {
                    batchedAppointmentsToCreate = new Collection<Item>();
                    }
                else
                    {
                    batchedAppointmentsToCreate.Clear();
                    }
                }
            }
        private static void ClearBatchedAppointmentsToDelete()
            {
            if (usingBatchMode)
                {
                if (batchedAppointmentsToDelete == null)
                    {
                    batchedAppointmentsToDelete = new Collection<ItemId>();
                    }
                else
                    {
                    batchedAppointmentsToDelete.Clear();
                    }
                }
            }

        internal static void AddAppointmentToBatchForCreation(Appointment apt)
            {
                if (!batchedAppointmentsToCreate.Contains(apt))
                {
                    batchedAppointmentsToCreate.Add(apt);
                }
            }
        internal static void AddAppointmentToBatchForDeletion(Appointment apt)
            {
                if (!batchedAppointmentsToDelete.Contains(apt.Id))
                {
                    batchedAppointmentsToDelete.Add(apt.Id);
                }
            }

        /// <summary>
        /// Proxies Submit batch to correct account (could be impersonated).
        /// Alerts the user for attention if no permission to impersonate when submitting batch.
        /// Logs error information in case of error.
        /// </summary>
        internal static void SubmitBatch()
            {
            if (usingBatchMode == false) { return; }
            // skip submitting batch if there is no valid mailbox

            if (userHasValidMailbox == false) { return; }
            try
                {
                if (batchedAppointmentsToCreate.Count > 0)
                    {
                    SubmitCreations();
                    }
                if (batchedAppointmentsToDelete.Count > 0)
                    {
                    SubmitDeletions();
                    }
                }
            catch (SystemException sex)
                {
                HandleExcpetionFromExchange(sex);
                return;
                }
            }
        private static void SubmitCreations()
            {
            Log.Record("Start creating batched " + batchedAppointmentsToCreate.Count.ToString() + " appointments");
            ServiceResponseCollection<ServiceResponse> responses = null;
            try
                {
                responses = exchangeService.CreateItems(batchedAppointmentsToCreate
                                                                , WellKnownFolderName.Calendar
                                                                , MessageDisposition.SendAndSaveCopy
                                                                , SendInvitationsMode.SendToAllAndSaveCopy);
                }
            catch (SystemException se)
                {
                HandleExcpetionFromExchange(se);
                }
            ProcessSubmitResponses(responses, "Created");
            }
        private static void SubmitDeletions()
            {
            Log.Record("Start deleting batched " + batchedAppointmentsToDelete.Count.ToString() + " appointments");
            ServiceResponseCollection<ServiceResponse> responses = null;
            try
                {
                responses = exchangeService
                    .DeleteItems(batchedAppointmentsToDelete
                                , DeleteMode.MoveToDeletedItems
                                , SendCancellationsMode.SendToNone
                                , AffectedTaskOccurrence.SpecifiedOccurrenceOnly);
                if (responses.OverallResult.ToString() == "Error")
                    {
                    //Error occurred deleting items
                    Log.RecordAsSeparateParagraph("Error submitting batch appointment to Exchange.");
                    Log.Record("Error message: " + responses[0].ErrorMessage);
                    }
                }
            catch (SystemException se)
                {
                HandleExcpetionFromExchange(se);
                }
            ProcessSubmitResponses(responses, "deleted");
            }
        /// <summary>
        /// proxies calls to IncrementAppointmentsCreatedTally or  IncrementAppointmenstDeletedTally depending on the operation resulting in the reponses collection.
        /// </summary>
        /// <param name="responses"></param>
        /// <param name="verb"></param>
        private static void ProcessSubmitResponses(ServiceResponseCollection<ServiceResponse> responses, string verb)
            {
            if (responses == null)
                {
                return;
                }
            if (responses.OverallResult == ServiceResult.Success)
                {
                if (verb.ToLower() == ACalStrings.Created.ToLower())
                    {
                    IncrementAppointmentsCreatedTally(responses.Count);
                    }
                if (verb.ToLower() == "Deleted".ToLower())
                    {
                    IncrementAppointmenstDeletedTally(responses.Count);
                    }
                Log.Record(responses.Count.ToString()
                                        + " appointments " + verb.ToLower() + ".");
                }
            else
                {
                if (responses.OverallResult
                            == ServiceResult.Warning)
                    {
                    LogResponseWarnings(responses);
                    }
                else // Error 
                    {
                    LogResponseErrors(responses);
                    }
                }
            }
        /// <summary>
        /// Loops through responses to log any error messages in Exchange API's responses collection.
        /// </summary>
        /// <param name="responses"></param>
        private static void LogResponseErrors(ServiceResponseCollection<ServiceResponse> responses)
            {
            for (int i = 0; i < responses.Count; i++)
                {
                ServiceResponse theResponse = responses[i];
                if (theResponse.Result == ServiceResult.Error)
                    {
                    Log.Record("Batch response " + i.ToString() + " of " + responses.Count.ToString());
                    Log.Record("BatchCreateError code: " + theResponse.ErrorCode.ToString());
                    Log.Record("BatchCreate Error message: " + theResponse.ErrorMessage);
                    }
                }
            }
        /// <summary>
        /// Loops through responses to log any warning messages in Exchange API's responses collection.
        /// </summary>
        /// <param name="responses"></param>
        private static void LogResponseWarnings(ServiceResponseCollection<ServiceResponse> responses)
            {
            for (int i = 0; i < responses.Count; i++)
                {
                ServiceResponse theResponse = responses[i];
                if (theResponse.Result == ServiceResult.Warning)
                    {
                    Log.Record("Batch response " + i.ToString() + " of " + responses.Count.ToString());

                    Log.Record("BatchCreate Warning Error code: " + theResponse.ErrorCode.ToString());
                    Log.Record("BatchCreate Warning Error message: " + theResponse.ErrorMessage);
                    }
                }
            }
        #endregion
        #region logging and tallying
       
        private static FindItemsResults<Item> FoundCalendarItemsMatching(clsACalAppointment aCalApt)
            {
            DateTime dtStartDate = new DateTime(aCalApt.StartDate.Year,
                                            aCalApt.StartDate.Month,
                                            aCalApt.StartDate.Day,
                                            aCalApt.StartTime.Hour,
                                            aCalApt.StartTime.Minute,
                                            aCalApt.StartTime.Second);
            DateTime endDate = new DateTime(aCalApt.EndDate.Year,
                                            aCalApt.EndDate.Month,
                                            aCalApt.EndDate.Day,
                                            aCalApt.EndTime.Hour,
                                            aCalApt.EndTime.Minute,
                                            aCalApt.EndTime.Second);

            SearchFilter startFilter = new SearchFilter.IsEqualTo(AppointmentSchema.Start, dtStartDate);
            SearchFilter endFilter = new SearchFilter.IsEqualTo(AppointmentSchema.End, endDate);

            //A multiple property filter (an AND condition)
            SearchFilter multiplePropertyFilter = new SearchFilter.SearchFilterCollection(
              LogicalOperator.And, startFilter, endFilter
            );

            //Fetch all appointments from the user's calendar that matched the property filter.
            //Note that the search is via a shallow traversal of the user's calendar
            FindItemsResults<Item> calendarItemsMatchingFilters = Folder.Bind(exchangeService
                                , WellKnownFolderName.Calendar)
                              .FindItems(multiplePropertyFilter, new ItemView(1000)); //1000 = max items returned

            return calendarItemsMatchingFilters;
            }
        
        /// <summary>
        /// Add to the appointments created totals kept by this class.
        /// </summary>
        /// <param name="aptsCreated"></param>
        private static void IncrementAppointmentsCreatedTally(int aptsCreated)
            {
            AppointmentsMadePerCalendar += aptsCreated;
            AppointmentsCreatedTotal += aptsCreated;
            ACalRef.TotalAppointmentsCreatedInExchange += aptsCreated;
            //Additional counter required if in EVALUATION MODE.
            if (CyviTia.AddinUtils.Licence.IsLicenced)
                {
                if (!CyviTia.AddinUtils.Licence.IsSiteLicenced)
                    {
                    ACalRef.ExchangeEvalCounter += aptsCreated;
                    }
                }
            else
                {
                ACalRef.ExchangeEvalCounter += aptsCreated;
                }
            }

        /// <summary>
        /// Add to the appointments deleted totals kept by this class.
        /// </summary>
        /// <param name="aptsDeleted"></param>
        private static void IncrementAppointmenstDeletedTally(int aptsDeleted)
            {
            AppointmentsDeletedPerCalendar += aptsDeleted;
            AppointmentsDeletedTotal += aptsDeleted;
            }
        /// <summary>
        /// Zeros only the calendar specific totals
        /// </summary>
        internal static void ZeroCalendarTallies()
            {
            AppointmentsDeletedPerCalendar = 0;
            AppointmentsMadePerCalendar = 0;
            AppointmentsSkippedPerCalendar = 0;
            }

        /// <summary>
        /// Zeros all totals - including those apply to
        /// all calendars.
        /// </summary>
        internal static void ZeroTotalTallies()
            {
            AppointmentsCreatedTotal = 0;
            AppointmentsDeletedTotal = 0;
            AppointmentsSkippedTotal = 0;
            }

        #endregion  
        }
    }
