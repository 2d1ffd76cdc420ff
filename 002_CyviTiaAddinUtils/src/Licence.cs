/*
 * Decides whether the add-in is licensed and keeps the result in static state that every member
 * shares. The local check tries a hard-coded site licence for the user's email domain, then an
 * encrypted licence in the registry, then licence files in My Documents and AppData, and stops
 * once one of them sets the licensed flag. A web request creates a service client for the chosen
 * product and starts an asynchronous call. Its completion handler encrypts the returned
 * colon-separated licence text, then either parses it and stores it in the registry or, once the
 * user confirms, saves it to a file and emails it. Parsing fills the expiry date, licensed flag,
 * message and IDs that the public properties expose.
 */
using CyviTia.AddinUtils.Encryption;
using CyviTia.AddinUtils.Forms;
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;



namespace CyviTia.AddinUtils
{

    /// <summary>
    /// Static, so every caller in the process sees one licence state. A later web call or local
    /// check overwrites the fields the previous one left.
    /// </summary>
    public static class Licence
    {

        /// <summary>
        /// none is the reset value used by ClearVariables. When appToLicence is none, file naming
        /// and message parsing fall back to Info.ProductCode.
        /// </summary>
        public enum AppToLicence { ACal, PJ1, P4T, none };
        /// <summary>
        /// In AfterCallbackWithLIcence only SendByEmail takes a separate path. Every other value,
        /// including None and FAIL, parses the result and stores it in the registry.
        /// </summary>
        public enum LicenceDeliveryMethod { Registry, SendByEmail, None, WebService, FAIL };
        public enum LicenceFileLocation { MyDocs, AppData, both };

        /// <summary>
        /// Holds the most recently created client even after its using block disposes it, so
        /// CancelPP1WebServiceCall can still reach it.
        /// </summary>
        private static CyviTia.AddinUtils.PP1Service.PP1Service PP1;
        private static CyviTia.AddinUtils.SchoolService.SchoolService Schools;
        /// <summary>
        /// Set by GetLicenceFromWeb and read later by the completion handlers, FileNameForLicence,
        /// message parsing and the renewal notice.
        /// </summary>
        private static AppToLicence appToLicence = AppToLicence.none;

        private static LicenceDeliveryMethod deliveryMethod = LicenceDeliveryMethod.None;
        /// <summary>
        /// Plain licence text in the colon-separated form that ParseWebLicenceString reads.
        /// </summary>
        private static string unencryptedLicence = string.Empty;
        /// <summary>
        /// Base64 ciphertext. Besides the explicit assignments, EncrypedtLicence and
        /// GetTextFromLicenceFileAndDecrypt also overwrite it as a side effect.
        /// </summary>
        private static string encryptedLicence = string.Empty;
        private static string recipientEmail = string.Empty;
        private static string productCode = string.Empty;

        /// <summary>
        /// Number of prints allowed before a licence is required. With 9 recorded in the registry
        /// printing is allowed; with 10 it is refused.
        /// </summary>
        private static int intMaxEvaluationPrints = 10;
        private static bool isLicenced = false;
        private static bool isSiteLicenced = false;
        private static DateTime expiryDate;
        private static DateTime startDate;
        private static string licenceMessage = string.Empty;
        private static bool problemCallingWebService;
        private static int customerID;
        private static int userID;


        /// <summary>
        /// Cleared before each asynchronous call and set only in AfterCallbackWithLIcence, so it
        /// stays false when the call reports an error.
        /// </summary>
        private static bool webCallReturned;


        #region Public Interface
        /// <summary>
        /// These properties have public setters, so code outside the class can overwrite the
        /// licence state directly.
        /// </summary>
        public static bool IsLicenced { get => isLicenced; set => isLicenced = value; }
        public static bool IsSiteLicenced { get => isSiteLicenced; set => isSiteLicenced = value; }
        public static DateTime ExpiryDate { get => expiryDate; set => expiryDate = value; }
        public static DateTime StartDate { get => startDate; set => startDate = value; }
        public static string LicenceMessage { get => licenceMessage; set => licenceMessage = value; }
        public static bool ProblemCallingWebService { get => problemCallingWebService; set => problemCallingWebService = value; }
        public static int CustomerID { get => customerID; set => customerID = value; }
        public static int UserID { get => userID; set => userID = value; }

        /// <summary>
        /// A licensed user can always print. Otherwise the evaluation print count kept in the
        /// registry is compared against intMaxEvaluationPrints.
        /// </summary>
        public static bool P4tPrintingAllowed
        {
            get
            {
                if (IsLicenced)
                {
                    return true;
                }
                else
                {
                    int evalsUsed = RegManager.IntFromRegValue(RegManager.RegKeyEvalsUsed);

                    if (evalsUsed >= intMaxEvaluationPrints)
                    {
                        return false;
                    }
                    else
                    {
                        return true;
                    }
                }
            }
        }
        public static bool WebCallReturned { get => webCallReturned; set => webCallReturned = value; }
        /// <summary>Raised when the schools service answers the ACal status call, which records the environment details.</summary>
        public static event EventHandler EnvironmentDetailsRecorded;

        /// <summary>
        /// True only for a licensed user whose expiry date falls within 30 days. For example, an
        /// expiry 20 days from today moved back 30 days lands 10 days before today, so renewal is
        /// due.
        /// </summary>
        public static bool RenewalDue
        {
            get
            {
                if (!IsLicenced)
                { return false; }

                if (expiryDate.AddDays(-30) < DateTime.Today)
                { return true; }

                return false;
            }
        }



        #endregion






        /// <summary>
        /// Each later source is tried only if the earlier ones left isLicenced false. A valid site
        /// licence therefore stops the registry and the files from being read.
        /// </summary>
        public static void CheckforLocalRecordOfLicence()
        {
            if (!isLicenced)
            {
                CheckForSiteLicence(Info.UsersSMTPAddress);
            }


            if (!isLicenced)
            {
                // If the registry holds a licence, parsing it sets isLicenced from its first field
                // and expiry date, which decides whether the file check runs.
                ReadAndDecryptLicenceFromRegistry();
            }
            if (!isLicenced)
            {
                // Reading the files also moves any licence found there into the registry and
                // deletes the files, so the next check finds it in the registry.
                GetLicenceDetailsFromFile();
            }

        }

        public static void SetProtocolsForWebCall()
        {
            // Forces TLS 1.2 for the service calls that follow. The setting is process-wide and
            // replaces any protocols set earlier.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12;
        }

        /// <summary>
        /// Only starts the request; the result arrives later on the completion handler. For
        /// example, P4T gives productCode "p4t" and goes to the PP1 service with the email address.
        /// </summary>
        public static void GetLicenceFromWeb(AppToLicence appToBeLicenced, string userEmail, LicenceDeliveryMethod delivery)
        {
            // Resets delivery state from a previous request so the callback acts only on this
            // request's product, recipient and delivery method.
            ClearVariables();

            SetProtocolsForWebCall();

            appToLicence = appToBeLicenced;
            recipientEmail = userEmail;
            // Stored because the completion handler decides from this value whether to register
            // the licence locally or email it.
            deliveryMethod = delivery;
            productCode = appToLicence.ToString().ToLower();

            switch (appToLicence)
            {
                case AppToLicence.ACal:
                    GetLicenceFromSchoolsWebService(userEmail);
                    break;
                case AppToLicence.PJ1:
                    GetLicenceFromPP1WebService(AppToLicence.PJ1, userEmail);
                    break;

                case AppToLicence.P4T:
                    GetLicenceFromPP1WebService(AppToLicence.P4T, userEmail);
                    break;
            }
        }






        /// <summary>
        /// Fire-and-forget version check. The result is handled in PP1CurrentVersionCompleted,
        /// which may prompt the user about a newer version.
        /// </summary>
        public static void GetCurrentVersionNumberFromWeb(AppToLicence appToLicence)
        {
            using (PP1 = new CyviTia.AddinUtils.PP1Service.PP1Service())
            {
                // PJ1 is passed so the proxy is set on the PP1 client just created, whichever
                // product is being checked. That client must exist before this call.
                SetProxiesOnInternetExplorer(AppToLicence.PJ1);

                try
                {
                    productCode = appToLicence.ToString().ToLower();
                    webCallReturned = false;
                    PP1.CurrentVersionCompleted += PP1CurrentVersionCompleted;
                    PP1.CurrentVersionAsync(productCode);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, productCode, Info.UsersSMTPAddress);
                }
            }
        }

        /// <summary>
        /// Reconciles the two possible licence file copies, parses the chosen one, moves it into
        /// the registry and removes the files.
        /// </summary>
        public static void GetLicenceDetailsFromFile()

        {
            string licenceFileName = FileNameForLicence();
            string filePathInMyDocuments = Locations.FileInMyDocumentsFolder(licenceFileName);
            string filePathInAppData = Locations.AppDataFolderPath + "\\" + licenceFileName;

            string licenceTextFromMyDocs = string.Empty;
            string licenceTextFromAppData = string.Empty;
            string detailsToDecrypt = string.Empty;

            // An absent file yields an empty string. If both are absent, an empty text is parsed
            // and stored, which leaves isLicenced false.
            licenceTextFromAppData = GetTextFromLicenceFileAndDecrypt(filePathInAppData);
            // Each read also overwrites encryptedLicence, so after these two calls it holds the
            // ciphertext from My Documents whenever that file exists.
            licenceTextFromMyDocs = GetTextFromLicenceFileAndDecrypt(filePathInMyDocuments);

            if (string.IsNullOrEmpty(licenceTextFromAppData))
            {
                // file in AppData doesn't exist
                detailsToDecrypt = licenceTextFromMyDocs;
            }
            else if (string.IsNullOrEmpty(licenceTextFromMyDocs))
            {
                // file in My Docs doesn't exist
                detailsToDecrypt = licenceTextFromAppData;
            }
            else
            {
                // check to see if both the same
                if (licenceTextFromAppData == licenceTextFromMyDocs)
                {
                    // Identical copies still need the user to confirm before they are used.
                    // Answering No deletes both files and leaves nothing to parse.
                    DialogResult response = MessageBox.Show(licenceTextFromAppData, "Does this look like the correct licence details?", MessageBoxButtons.YesNo);
                    if (response == DialogResult.Yes)
                    {
                        detailsToDecrypt = licenceTextFromAppData;
                    }
                    else
                    {
                        // delete both files
                        DeleteEncryptedLicenceFiles();
                    }
                }
                else
                {
                    // if both exist but different details
                    DialogResult response = MessageBox.Show(TextForAskingUserToSelectLicence(licenceTextFromMyDocs, licenceTextFromAppData).ToString(), "Choose correct licence details, Yes for the top on, No for the second", MessageBoxButtons.YesNo);
                    // Yes picks the My Documents copy, which is shown first in the prompt, and No
                    // picks the AppData copy.
                    if (response == DialogResult.Yes)
                    {
                        detailsToDecrypt = licenceTextFromMyDocs;
                    }
                    else
                    {
                        detailsToDecrypt = licenceTextFromAppData;
                    }
                }

            }


            // Parsing happens before storing, so the flags reflect the chosen text even if the
            // registry write fails.
            ParseWebLicenceString(detailsToDecrypt);

            // Re-encrypts the chosen plain text and writes that ciphertext to the registry rather
            // than copying either file's contents.
            StoreEncryptedLicenceInRegistry(EncrypedtLicence(detailsToDecrypt));
            // Removes both copies after the move, so the licence is afterwards read only from the
            // registry.
            DeleteEncryptedLicenceFiles();
        }


        public static void CancelPP1WebServiceCall()
        {
            // PP1 is null until a PP1 call or a version check has created a client. Abort then
            // acts on the most recent client.
            if (PP1 != null)
            {
                PP1.Abort();
            }
        }



        /// <summary>
        /// Asks user to confirm then deletes the licence details from the registry and current machine
        /// </summary>
        public static void DeleteLicenceIfUserConfirms()
        {
            StringBuilder sbPrompt = new StringBuilder();

            // A site licence comes from the email domain rather than from stored data, so deleting
            // would not remove it. The user is told and nothing is changed.
            if (IsSiteLicenced)
            {
                sbPrompt.AppendLine("Your machine is registered as licenced under a site licence and" +
                    " so you cannot delete the licence details from this machine as they are not specific to you.");
                MessageBox.Show(sbPrompt.ToString());
                return;
            }

            // Only reached when the site-licence branch did not run, so the builder is already
            // empty at this point.
            sbPrompt.Length = 0;
            sbPrompt.AppendLine("Do you want to go ahead" +
                " And delete the details of your licence registration from this machine?");
            sbPrompt.AppendLine();
            sbPrompt.AppendLine("The Register licence button will" +
                " reappear And you can refresh your licence details over the web.");
            sbPrompt.AppendLine();

            // Ask user if they are sure they want to delete
            DialogResult response =
                MessageBox.Show(sbPrompt.ToString(),
                "Delete licence?", MessageBoxButtons.YesNo);
            if (response == DialogResult.Yes)
            {

                // Clears the registry value and both licence files, then resets the flags so the
                // rest of the session treats the user as unlicensed.
                DeleteLicenceFromRegistryAndLicenceFiles();
                isLicenced = false;
                isSiteLicenced = false;

            }
        }

        /// <summary>
        /// Compares the user's domain, ignoring case, against three hard-coded domains and returns
        /// true on any match.
        /// </summary>
        public static bool UpdateMessageProhibited()
        {
            // prevent these domains from loading an option to update
            if (Info.UserDomain.ToLower() == "firstcustomer.example") { return true; }
            if (Info.UserDomain.ToLower() == "secondcustomer.example") { return true; }
            if (Info.UserDomain.ToLower() == "thirdcustomer.example") { return true; }
            return false;
        }

        public static void SaveEncryptedLicenceAsFileInMyDocs()
        {
            // Writes the current ciphertext under the product's licence file name, so
            // encryptedLicence must already be set.
            File.WriteAllText(Locations.FileInMyDocumentsFolder(FileNameForLicence()), encryptedLicence);
        }

        #region Private Methods

        /// <summary>
        /// Resets only the request fields. The parsed results such as isLicenced, expiryDate and
        /// the IDs keep their values until the next parse.
        /// </summary>
        private static void ClearVariables()
        {
            unencryptedLicence = string.Empty;
            encryptedLicence = string.Empty;
            recipientEmail = string.Empty;
            appToLicence = AppToLicence.none;
            deliveryMethod = LicenceDeliveryMethod.None;
            productCode = string.Empty;
        }

        /// <summary>
        /// The parameter shadows the static field of the same name, so the switch below reads the
        /// argument.
        /// </summary>
        private static void GetLicenceFromPP1WebService(AppToLicence appToLicence, string userEmail)
        {
            using (PP1 = new CyviTia.AddinUtils.PP1Service.PP1Service())
            {
                // Must come after the client is created inside the using statement, because it
                // sets the proxy on that instance.
                SetProxiesOnInternetExplorer(appToLicence);

                switch (appToLicence)
                {
                    case AppToLicence.PJ1:
                        productCode = "pj1";
                        break;
                    case AppToLicence.P4T:
                        productCode = "p4t";
                        break;
                }

                try
                {
                    webCallReturned = false;
                    // A fresh client is created on every call, so each call subscribes the handler
                    // on its own instance.
                    PP1.PP1LicenceStatusWithVersionNumberCompleted += PP1LicenceStatusWithVersionNumberCompleted;

                    // The two empty strings are passed unchanged. Any exception thrown while
                    // starting the call sets problemCallingWebService.
                    PP1.PP1LicenceStatusWithVersionNumberAsync(userEmail, "", "", productCode, Info.ProductVersion.ToString());
                }
                catch (Exception ex)
                {
                    problemCallingWebService = true;
                    ErrorHandler.Handle(ex, userEmail, productCode);
                }
            }
        }

        /// <summary>
        /// Starts the ACal licence request on the schools service, which also receives the product,
        /// Outlook and Windows versions.
        /// </summary>
        private static void GetLicenceFromSchoolsWebService(string userEmail)
        {

            using (Schools = new CyviTia.AddinUtils.SchoolService.SchoolService())
            {
                SetProxiesOnInternetExplorer(AppToLicence.ACal);

                try
                {
                    // The handler is subscribed before the Outlook version is cut to ten
                    // characters, so a shorter version string ends up in the catch below.
                    Schools.GetLicenceStatusAndSendEnvironmentDetailsCompleted += SchoolsGetLicenceStatusAndSendEnvironmentDetailsCompleted;

                    // Substring(0, 10) throws ArgumentOutOfRangeException for a version string
                    // shorter than ten characters.
                    string outlookVersion = Info.OutlookFullVersion.Substring(0, 10);
                    webCallReturned = false;

                    Schools.GetLicenceStatusAndSendEnvironmentDetailsAsync(userEmail, productCode, Info.ProductVersion.ToString(), outlookVersion, Info.WindowsVersion);
                }
                catch (Exception ex)
                {
                    problemCallingWebService = true;
                    ErrorHandler.Handle(ex, userEmail, "acal");
                }
            }
        }


        /// <summary>
        /// Gives the client being configured the system default proxy with the current user's
        /// credentials. The matching client field must already be assigned.
        /// </summary>
        private static void SetProxiesOnInternetExplorer(AppToLicence appToLicence)
        {
            switch (appToLicence)
            {
                case AppToLicence.ACal:
                    Schools.Proxy = System.Net.WebRequest.DefaultWebProxy;
                    Schools.Proxy.Credentials = CredentialCache.DefaultCredentials;
                    break;

                case AppToLicence.PJ1:
                case AppToLicence.P4T:
                    PP1.Proxy = System.Net.WebRequest.DefaultWebProxy;
                    PP1.Proxy.Credentials = CredentialCache.DefaultCredentials;
                    break;
            }
        }

        /// <summary>
        /// On success it raises EnvironmentDetailsRecorded first, then processes the licence. On
        /// error it only reports the error and does not change problemCallingWebService.
        /// </summary>
        private static void SchoolsGetLicenceStatusAndSendEnvironmentDetailsCompleted(object sender, CyviTia.AddinUtils.SchoolService.GetLicenceStatusAndSendEnvironmentDetailsCompletedEventArgs args)
        {
            if (args.Error == null)
            {
                // Raised with a null sender because the class is static.
                EnvironmentDetailsRecorded?.Invoke(null, EventArgs.Empty);
                unencryptedLicence = args.Result;
                AfterCallbackWithLIcence();
            }
            else
            {
                ErrorHandler.Handle(args.Error, productCode, args.ToString());
            }
        }

        /// <summary>
        /// Clears problemCallingWebService on every completion and sets it again only when the call
        /// reports an error.
        /// </summary>
        private static void PP1LicenceStatusWithVersionNumberCompleted(object sender,
            CyviTia.AddinUtils.PP1Service.PP1LicenceStatusWithVersionNumberCompletedEventArgs args)
        {
            problemCallingWebService = false;
            if (args.Error == null)
            {
                unencryptedLicence = args.Result;
                AfterCallbackWithLIcence();
            }
            else
            {
                problemCallingWebService = true;
                ErrorHandler.Handle(args.Error, productCode, args.ToString());
            }
        }

        /// <summary>
        /// Shared completion step for both services. It marks the call as returned, then registers
        /// or emails the licence according to deliveryMethod.
        /// </summary>
        private static void AfterCallbackWithLIcence()
        {

            webCallReturned = true;
            if (!string.IsNullOrEmpty(unencryptedLicence))
            {
                // The encrypt-then-decrypt round trip makes unencryptedLicence exactly the text
                // that the stored ciphertext decrypts to. An empty result skips it and keeps the
                // previous ciphertext field.
                encryptedLicence = EncrypedtLicence(unencryptedLicence);
                unencryptedLicence = DecryptedLicence(encryptedLicence);
            }

            switch (deliveryMethod)
            {
                case LicenceDeliveryMethod.Registry:
                case LicenceDeliveryMethod.None:
                case LicenceDeliveryMethod.WebService:
                case LicenceDeliveryMethod.FAIL:
                    // Parsing sets the flags before the registry write, so the in-memory state is
                    // updated even if the write fails.
                    ParseWebLicenceString(unencryptedLicence);
                    StoreEncryptedLicenceInRegistry(encryptedLicence);
                    break;

                case LicenceDeliveryMethod.SendByEmail:
                    // Shows the plain licence first, and a No answer leaves the state unchanged
                    // with nothing saved or sent.
                    if (LicenceConfirmedBeforeSending())
                    {
                        // The file is written before sending, which suggests the email takes its
                        // attachment from the My Documents file; it is deleted straight
                        // afterwards.
                        SaveEncryptedLicenceAsFileInMyDocs();

                        switch (appToLicence)
                        {
                            case AppToLicence.ACal:
                                EmailSender.SendEmail(recipientEmail, EmailSender.EmailType.SendingACalLicence, true);
                                break;
                            case AppToLicence.PJ1:
                                EmailSender.SendEmail(recipientEmail, EmailSender.EmailType.SendingPJ1Licence, true);
                                break;


                            case AppToLicence.P4T:
                                EmailSender.SendEmail(recipientEmail, EmailSender.EmailType.SendingPfTLicence, true);
                                break;
                        }

                        // Removes the saved file from My Documents and any AppData copy once the
                        // email call returns.
                        DeleteEncryptedLicenceFiles();
                    }
                    break;
            }
        }

        /// <summary>
        /// Logs the version number returned by the service, then lets CheckForNewVersion decide
        /// whether to alert the user. A Yes opens the version history page.
        /// </summary>
        private static void PP1CurrentVersionCompleted(object sender,
           CyviTia.AddinUtils.PP1Service.CurrentVersionCompletedEventArgs args)
        {
            if (args.Error != null)
            {
                ErrorHandler.Handle(args.Error, productCode, args.ToString());
                return;
            }
            try
            {
                if (!string.IsNullOrEmpty(args.Result))
                {
                    Log.Record("Version number retrieved from web: " + args.Result.ToString());
                }
                else
                {
                    Log.Record("No version number retrieved from web");
                }
            }
            catch (Exception)
            {
                throw;
            }


            // Result is trimmed before the comparison, so surrounding whitespace from the service
            // is ignored.
            if (CheckForNewVersion.UserChoosesToViewDownloadPageHavingBeenAlertedToNewVersion(args.Result.Trim()))
            {
                WebPage.Open(WebPage.Page.ACalVersionHistory);
            }
        }

        /// <summary>
        /// Sets IsLicenced and IsSiteLicenced
        /// </summary>
        private static void CheckForSiteLicence(string emailAddress)
        {
            // The domain is the text after the last '@'. An address with no '@' makes the whole
            // string the domain.
            string[] parts = emailAddress.Split(new char[] { '@' });

            string domain = parts.Last();

            // Only the two hard-coded domains change any state. Any other domain leaves the flags,
            // expiry date and message as they were.
            switch (domain)
            {
                case "firstschool.example":
                    expiryDate = new DateTime(2026, 7, 13);
                    licenceMessage = "Licensed to Oakvale Academy until " + expiryDate.ToLongDateString();
                    SetProprertiesToShowSiteLicenced();
                    break;

                case "secondschool.example":
                    expiryDate = new DateTime(2026, 7, 29);
                    licenceMessage = "Licensed to Elmwood College until " + expiryDate.ToLongDateString();
                    SetProprertiesToShowSiteLicenced();
                    break;
            }
        }

        private static void SetProprertiesToShowSiteLicenced()
        {
            // An expiry of today still counts as licensed, and a passed expiry clears both flags.
            if (expiryDate >= DateTime.Today)
            {
                isLicenced = true;
                isSiteLicenced = true;
            }
            else
            {
                isLicenced = false;
                isSiteLicenced = false;
            }
        }

        /// <summary>
        /// Returns an empty string when the file does not exist. It also overwrites the shared
        /// encryptedLicence field with the file's contents.
        /// </summary>
        private static string GetTextFromLicenceFileAndDecrypt(string filePath)
        {
            // read the file and decrypt it
            string licenceText = string.Empty;
            if (File.Exists(filePath))
            {
                encryptedLicence = File.ReadAllText(filePath);
                licenceText = DecryptedLicence(encryptedLicence);
            }
            return licenceText;
        }

        /// <summary>
        /// Lists the My Documents details first to match the Yes answer in the calling prompt.
        /// </summary>
        private static StringBuilder TextForAskingUserToSelectLicence(string licenceTextFromMyDocs, string licenceTextFromAppData)
        {
            var sbPrompt = new StringBuilder();

            sbPrompt.AppendLine("Two licence files were found with different details. Please choose which one is correct.");

            sbPrompt.AppendLine();
            sbPrompt.AppendLine("Details from file in My Documents:");
            sbPrompt.AppendLine(licenceTextFromMyDocs);
            sbPrompt.AppendLine();
            sbPrompt.AppendLine("Details from file in AppData:");
            sbPrompt.AppendLine(licenceTextFromAppData);

            return sbPrompt;
        }

        /// <summary>
        /// The user sees the decrypted text and must answer Yes before it is saved and emailed.
        /// </summary>
        private static bool LicenceConfirmedBeforeSending()
        {

            DialogResult response = MessageBox.Show(unencryptedLicence, "Send encryped version of this licence?", MessageBoxButtons.YesNo);
            if (response == DialogResult.Yes)
            { return true; }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Uses the product from the current web request. When that has been reset to none it falls
        /// back to Info.ProductCode, and any unknown code gives an empty name.
        /// </summary>
        private static string FileNameForLicence()
        {
            if (appToLicence == AppToLicence.none)
            {
                switch (Info.ProductCode.ToLower())
                {
                    case "acal":
                        return "OAC.lic";

                    case "pj1":
                        return "PJ1.lic";

                    case "p4t":
                        return "PfT.lic";
                }
                return string.Empty;
            }

            switch (appToLicence)
            {
                case AppToLicence.ACal:
                    return "OAC.lic";

                case AppToLicence.PJ1:
                    return "PJ1.lic";

                case AppToLicence.P4T:
                    return "PfT.lic";
            }
            return string.Empty;
        }

        /// <summary>
        /// Writing an empty string to the Permission value makes the next registry read find no
        /// licence.
        /// </summary>
        private static void DeleteLicenceFromRegistryAndLicenceFiles()
        {
            RegManager.Write("Permission", string.Empty);
            DeleteEncryptedLicenceFiles();
        }

        /// <summary>
        /// Both locations use the same file name, so the same product's licence copy is removed
        /// from each folder if it exists.
        /// </summary>
        private static void DeleteEncryptedLicenceFiles()
        {
            string fileName = FileNameForLicence();

            string filePathInMyDocuments = Locations.FileInMyDocumentsFolder(fileName);
            if (File.Exists(filePathInMyDocuments))
            {
                File.Delete(filePathInMyDocuments);
            }

            string filePathInAppData = Locations.AppDataFolderPath + "\\" + fileName;
            if (File.Exists(filePathInAppData))
            {
                File.Delete(filePathInAppData);
            }
        }


        /// <summary>
        /// Also stores its result in the encryptedLicence field, so calling it overwrites the
        /// shared ciphertext.
        /// </summary>
        private static string EncrypedtLicence(string unencryptedLicence)
        {
            // Provider and passphrase must stay the same as in DecryptedLicence. If either
            // changes, licences already stored in the registry or in files can no longer be
            // decrypted.
            clsEncryption EncryptionClient = new clsEncryption(clsEncryption.Provider.Rijndael, true);
            Data RijndaelPassPhrase = new Data("<ENCRYPTION-PASSPHRASE>");

            encryptedLicence = EncryptionClient.Encrypt(new Data(unencryptedLicence), RijndaelPassPhrase).Base64;
            return encryptedLicence;
        }

        private static string DecryptedLicence(string encryptedLicence)
        {
            clsEncryption EncryptionClient = new clsEncryption(clsEncryption.Provider.Rijndael, true);
            Data RijndaelPassPhrase = new Data("<ENCRYPTION-PASSPHRASE>");
            Data Base64 = new Data();


            // Loads the text as Base64, matching the Base64 output produced by EncrypedtLicence.
            Base64.Base64 = encryptedLicence;

            return EncryptionClient.Decrypt(Base64, RijndaelPassPhrase).ToString();
        }


        private static void StoreEncryptedLicenceInRegistry(string encrypted)
        {
            // Same Permission value that ReadAndDecryptLicenceFromRegistry reads and that
            // DeleteLicenceFromRegistryAndLicenceFiles clears.
            RegManager.Write("Permission", encrypted);
        }

        private static void ReadAndDecryptLicenceFromRegistry()
        {
            encryptedLicence = RegManager.Read("Permission");
            // A missing or cleared value returns early, leaving isLicenced untouched so the file
            // check runs next.
            if (string.IsNullOrEmpty(encryptedLicence))
            {
                Log.Record("No licence found in Registry");
                return;
            }
            unencryptedLicence = DecryptedLicence(encryptedLicence);

            ParseWebLicenceString(unencryptedLicence);
            // The decrypted licence text is written to the log.
            Log.Record("Decrypted licence: " + unencryptedLicence);
        }

        /// <summary>
        /// Interprets the licence string returned by the web service
        /// </summary>
        /// <param name="LicenceString"></param>
        private static void ParseWebLicenceString(string LicenceString)
        {
            // Field layout by position: 0 licensed marker, 2 expiry date, 3 ACal message, 4 PJ1 or
            // P4T message, 5 customer ID, 6 user ID.
            string[] subStrings = LicenceString.Split(new char[] { ':' });

            // Must run before GetLicencedFromWebServiceMessage, which compares the newly parsed
            // expiry date with today.
            expiryDate = GetExpiryDateFromWebServiceMessage(subStrings);
            GetLicencedFromWebServiceMessage(subStrings);

            licenceMessage = GetLicenceMessageFromWebServiceMessage(subStrings);

            GetCustomerIDFromWebServiceMessage(subStrings);
            GetUserIDFromWebServiceMessage(subStrings);

        }

        /// <summary>
        /// Defaults to 0 when the seventh field is missing, empty or not a number. For example, a
        /// seventh field of 7 gives userID 7.
        /// </summary>
        private static void GetUserIDFromWebServiceMessage(string[] webServiceMessageParts)
        {
            userID = 0;
            if (webServiceMessageParts.Length > 6 && !string.IsNullOrEmpty(webServiceMessageParts[6]))
            {
                try
                {
                    userID = int.Parse(webServiceMessageParts[6]);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, "userID", "");
                    // swallow any errors as licence can be restricted to timed only
                }
            }
        }

        /// <summary>
        /// Same pattern using the sixth field: a value of 42 gives customerID 42, and a missing or
        /// non-numeric value leaves it at 0.
        /// </summary>
        private static void GetCustomerIDFromWebServiceMessage(string[] webServiceMessageParts)
        {
            customerID = 0;
            if (webServiceMessageParts.Length > 5 && !string.IsNullOrEmpty(webServiceMessageParts[5]))
            {
                try
                {
                    customerID = int.Parse(webServiceMessageParts[5]);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, "customer ID", "");
                    // swallow any errors as licence can be restricted to timed only
                }
            }

        }

        private static void GetLicencedFromWebServiceMessage(string[] webServiceMessageParts)
        {
            // Only an exact, case-sensitive "T" can grant a licence. An expiry left at
            // DateTime.MinValue always counts as passed, so it leaves isLicenced false.
            if (webServiceMessageParts[0] == "T")
            {
                if (expiryDate < DateTime.Today)
                {
                    isLicenced = false;
                }
                else
                {
                    isLicenced = true;
                }
            }
            else
            {
                isLicenced = false;
            }
        }

        private static DateTime GetExpiryDateFromWebServiceMessage(string[] webServiceMessageParts)
        {
            DateTime expiryDate = DateTime.MinValue;
            // The date is parsed with the current culture's rules. A missing or unparsable field
            // is reported and leaves DateTime.MinValue.
            if (webServiceMessageParts.Length > 2 && !string.IsNullOrEmpty(webServiceMessageParts[2]))
            {
                try
                {
                    expiryDate = DateTime.Parse(webServiceMessageParts[2]);
                }
                catch (Exception ex)
                {
                    ErrorHandler.Handle(ex, "expiry date", "");
                    // swallow any errors as licence can be restricted to timed only
                }
            }

            return expiryDate;
        }

        private static string GetLicenceMessageFromWebServiceMessage(string[] webServiceMessageParts)
        {
            string licenceMessage = string.Empty;
            // At least four fields are required, otherwise a fixed notice is returned. The message
            // position depends on the product: field 3 for ACal, field 4 for the others.
            if (webServiceMessageParts.Length > 3)
            {
                if (appToLicence == AppToLicence.none)
                {

                    // With no web request in progress, the product comes from Info.ProductCode, so
                    // a registry or file load is read the same way as a web result.
                    if (Info.ProductCode.ToLower() == "acal")
                    {
                        licenceMessage = webServiceMessageParts[3];
                    }
                    else
                    {
                        licenceMessage = webServiceMessageParts[4];
                    }
                }
                else
                {
                    switch (appToLicence)
                    {
                        case AppToLicence.ACal:
                            licenceMessage = webServiceMessageParts[3];
                            break;

                        case AppToLicence.PJ1:
                        case AppToLicence.P4T:
                            licenceMessage = webServiceMessageParts[4];
                            break;
                    }
                }

                return licenceMessage;

            }
            else
            {
                return "No licence message found in web service response";
            }
        }

        /// <summary>
        /// Does nothing unless RenewalDue is true. The product's purchase page is opened before the
        /// notice is shown modally.
        /// </summary>
        public static void ShowExpiryWarningIfAppropriate()
        {
            if (RenewalDue)
            {
                frmMessageWithWebLink renewalNotice = new frmMessageWithWebLink();
                // When appToLicence is none, as it is when no web request has set it, the title
                // starts with "none" and no purchase page is opened.
                renewalNotice.Text = appToLicence.ToString() + " licence renewal due";
                renewalNotice.linkLabel1.Text = "Your licence expires on " + ExpiryDate.ToLongDateString() + ". Please click here to renew your licence to keep using the software without interruption.";

                switch (appToLicence)
                {
                    case AppToLicence.ACal:
                        WebPage.Open(WebPage.Page.ACalBuy);
                        break;

                    case AppToLicence.PJ1:
                        WebPage.Open(WebPage.Page.PJ1Buy);
                        break;

                    case AppToLicence.P4T:
                        WebPage.Open(WebPage.Page.P4TBuy);
                        break;
                }


                renewalNotice.ShowDialog();
            }
        }

        #endregion
    }
}
