/*
 * Gathers details of the Windows, Outlook and add-in environment into static fields when Init is
 * called, and exposes them through read-only or settable properties. Init runs the Windows, add-in
 * and Outlook lookups in that order, then builds EnvironmentSummary from the cached values. The
 * user's primary email address comes from a chain of fallbacks: the Exchange user object, the MAPI
 * address book, a late-bound object-model call, the registry, the Inbox, Sent Items and finally a
 * prompt. Each step runs only while OLUtils.IsValidEmailAddress still rejects the result so far.
 * Steps append to a shared StringBuilder exposed as StartupLog, and Outlook COM objects are
 * released through ComObjects in finally blocks.
 */
using System;
using System.Collections;
using Outlook = Microsoft.Office.Interop.Outlook;
using System.Reflection;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using VB = Microsoft.VisualBasic;
using System.Text;

namespace CyviTia.AddinUtils
{
    /// <summary>
    /// All state is static and filled once by Init. Until then, properties return defaults such as
    /// null, empty or "Email address not found".
    /// </summary>
    public static class Info
    {
        private static string windowsVersion;
        static public string WindowsVersion { get => windowsVersion; }

        private static string windowsBitness;
        static public string WindowsBitness { get => windowsBitness; }

        private static string windowsCulture;
        static public string WindowsCulture { get => windowsCulture; }

        /// <summary>
        /// Shared trace of the address lookup steps. GetUsersSMTPAddress and its helpers append to
        /// it, nothing here clears it, and StartupLog reads it.
        /// </summary>
        private static StringBuilder sbLog = new StringBuilder();

        /// <summary>
        /// Set through OutlookApplication by Init before GetOutlookInfo runs. Every helper that
        /// calls GetNamespace on it assumes it is non-null.
        /// </summary>
        private static Outlook._Application olApp;

        /// <summary>
        /// Numeric major part of olApp.Version. It is set first in GetOutlookInfo because the
        /// version name and the bitness registry path both switch on it, and it is 0 when the first
        /// part does not parse.
        /// </summary>
        private static int outlookMajorVersion;
        /// <summary>
        /// The four dot-separated parts of olApp.Version as text, filled by GetOutlookMajorVersion;
        /// OutlookBuild reads strOutlookBuild.
        /// </summary>
        private static string strOutlookMajorVersion;
        private static string strOutlookMinorVersion;
        private static string strOutlookBuild;
        private static string strOutlookRevision;

        /// <summary>
        /// Derived Outlook and user details, filled during Init by GetOutlookInfo and the address
        /// lookup it starts.
        /// </summary>
        private static string outlookVersionName = string.Empty;
        private static string outlookFullVersion = string.Empty;
        private static string outlookBuild = string.Empty;
        private static string outlookBitness = string.Empty;
        private static string outlookNameWithBitness = string.Empty;
        /// <summary>
        /// Starts as message text rather than empty. If GetUsersSMTPAddress throws before any
        /// lookup assigns it, its catch returns this text, and GetOutlookInfo then sets the domain
        /// to the whole text because it contains no "@".
        /// </summary>
        private static string usersSMTPAddress = "Email address not found";
        private static string usersEmailDomain = string.Empty;
        private static string outlookUserName = string.Empty;
        /// <summary>
        /// Set by GetUsersSMTPAddress from the address entry type; it keeps its previous value when
        /// no address entry is found.
        /// </summary>
        private static bool isExchangeUser;
        private static VB.ApplicationServices.AssemblyInfo myAddin;
        /// <summary>
        /// Order matters here. Windows bitness feeds the version string, and the product name from
        /// GetAddinInfo is used in the prompts GetOutlookInfo may show. olApp must be set before
        /// any Outlook lookup, and the summary is built last from everything cached.
        /// </summary>
        internal static void Init(Outlook._Application outlookApp, VB.ApplicationServices.AssemblyInfo myAddin)
        {
            GetWindowsInfo();
            GetAddinInfo(myAddin);
            OutlookApplication = outlookApp;
            GetOutlookInfo();

            environmentSummary = GetEnvironemtSummary();
        }

        public static bool StartupComplete;

        /// <summary>
        /// Bitness must be read before the version, because GetWindowsVersion appends
        /// windowsBitness to its text.
        /// </summary>
        private static void GetWindowsInfo()
        {
            windowsBitness = GetWindowsBitness();
            windowsVersion = GetWindowsVersion();
            windowsCulture = GetWindowsCulture();
        }
        /// <summary>
        /// Classifies by the first processor's Identifier registry value: any text containing "x86"
        /// counts as 32 bit, anything else as 64 bit. A missing key makes OpenSubKey return null,
        /// so the chained call throws, and the catch reports the error and returns "bitness not
        /// known".
        /// </summary>
        private static string GetWindowsBitness()
        {
            try
            {
                string keyPath =
                        @"Hardware\Description\System\CentralProcessor\0";
                string subKeyValue =
                    Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPath).
                    GetValue("Identifier").ToString();

                if (subKeyValue.Contains("x86"))
                    return "(32 bit)";
                else
                    return "(64 bit)";
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return "bitness not known";
            }
        }
        /// <summary>
        /// Shortens the OS name and appends the bitness. "Microsoft Windows 10 Pro" becomes "Win 10
        /// Pro" after the replacements and Trim, and with windowsBitness "(64 bit)" the result is
        /// "Win 10 Pro (64 bit)". It writes the field as well as returning it, and on failure it
        /// logs and returns empty.
        /// </summary>
        private static string GetWindowsVersion()
        {
            try
            {
                VB.Devices.Computer computer = new VB.Devices.Computer();
                windowsVersion = computer.Info.OSFullName.
                    Replace("Microsoft", "").
                    Replace("Windows", "Win").Trim() +
                    " " + windowsBitness;

                return windowsVersion;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return string.Empty;
            }
        }
        /// <summary>
        /// Uses the installed UI culture name, such as "en-GB". Unlike its two siblings it has no
        /// try/catch, so an exception here propagates out of Init.
        /// </summary>
        private static string GetWindowsCulture()
        {
            VB.Devices.Computer computer = new VB.Devices.Computer();
            windowsCulture = computer.Info.InstalledUICulture.Name;
            return windowsCulture;
        }

        /// <summary>
        /// Settable so callers can replace olApp; every Outlook lookup in this class goes through
        /// this value.
        /// </summary>
        public static Outlook._Application OutlookApplication { get => olApp; set => olApp = value; }
        public static int OutlookMajorVersion => outlookMajorVersion;

        public static string OutlookVersionName => outlookVersionName;
        public static string OutlookFullVersion { get => outlookFullVersion; set => outlookFullVersion = value; }
        /// <summary>
        /// Returns the third dot-separated part of the Outlook version string, stored in
        /// strOutlookBuild.
        /// </summary>
        public static string OutlookBuild { get => strOutlookBuild; set => strOutlookBuild = value; }
        public static string OutlookBitness { get => outlookBitness; set => outlookBitness = value; }
        public static string OutlookNameWithBitness { get => outlookNameWithBitness; set => outlookNameWithBitness = value; }
        public static string UsersSMTPAddress { get => usersSMTPAddress; set => usersSMTPAddress = value; }
        /// <summary>
        /// Builds a new string from sbLog on every read, so each read shows the log as it is at
        /// that moment.
        /// </summary>
        public static string StartupLog => sbLog.ToString();
        /// <summary>
        /// Filled only by GetOutlookInfo, so a later direct call to GetUsersSMTPAddress does not
        /// update it.
        /// </summary>
        public static string UsersEmailDomain => usersEmailDomain;
        public static bool IsExchangeUser { get => isExchangeUser; set => isExchangeUser = value; }
        /// <summary>
        /// Filled as a side effect of GetUserAddressEntry, so it stays empty until the address
        /// lookup has reached the current user.
        /// </summary>
        public static string OutlookUserName => outlookUserName;

        public static string GeorgeEX
        {
            get
            {
                return "/o=ExchangeLabs/ou=Exchange Administrative Group (FYDIBOHF23SPDLT)/cn=Recipients/cn=00000000000000000000000000000000-sampleuser";
            }
        }

        /// <summary>
        /// The major version is computed first because GetOutlookBitness and GetOutlookVersionName
        /// both switch on it. For version "16.0.4266.1001" with a Bitness value of "x64", the
        /// combined name is "Outlook 2016 (16.0.4266.1001) (64 bit)".
        /// </summary>
        private static void GetOutlookInfo()
        {
            outlookMajorVersion = GetOutlookMajorVersion();
            outlookBitness = GetOutlookBitness();
            outlookFullVersion = olApp.Version;
            outlookVersionName = GetOutlookVersionName();
            outlookNameWithBitness = outlookVersionName + " (" + outlookFullVersion + ") " + outlookBitness;
            usersSMTPAddress = GetUsersSMTPAddress();
            if (!string.IsNullOrEmpty(usersSMTPAddress))
                usersEmailDomain = usersSMTPAddress.Substring(usersSMTPAddress.IndexOf("@") + 1);
        }

        /// <summary>
        /// first tries to get the user's email address from the user address entry
        /// if that fails it tries the contact
        /// if that faile it tries to read the address from the inbox
        /// if that fails it asks the user to enter their email address
        /// </summary>
        public static string GetUsersSMTPAddress()
        {
            // Once GetUserAddressEntry returns sender, this method owns it. The finally block
            // releases it on every exit once it has been obtained, including when an exception is
            // thrown.
            Outlook.AddressEntry sender = null;
            string userType = string.Empty;

            try
            {
                // A blank line and a heading separate this run's entries from anything already in
                // the shared log.
                sbLog.AppendLine();
                sbLog.AppendLine("*** Getting Primary Email Address ***");
                sender = GetUserAddressEntry();
                // With no address entry, the method returns empty at once. The registry, Inbox,
                // Sent Items and prompt fallbacks are not tried, and isExchangeUser keeps its
                // previous value.
                if (sender == null) return string.Empty;

                // Check for address entry type
                userType = sender.AddressEntryUserType.ToString();
                sbLog.AppendLine("userType: " + userType);

                // AddressEntryUserType.ToString() gives the enum member name, so an Exchange user
                // arrives as "olExchangeUserAddressEntry". Any other type takes the non-Exchange
                // branch.
                if (userType == "EX" || userType == "olExchangeUserAddressEntry")
                {
                    // Exchange Mailbox user AddressEntry
                    isExchangeUser = true;

                    // first try retrieving the primary smtp address from the Exchange user object, which does not wake up the Exchange server
                    usersSMTPAddress = GetUsersSMTPEmailAddressFromExchange(sender);
                    // this is very reliable but not very common

                    if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                        usersSMTPAddress = GetSMTPAddressFromAddressBook(sender.Address);
                    // this uses MAPI so must come before the more general object model code
                    // makes Outlook unstable if used after the Outlook object model has been used
                    // wakes up Exchange server
                    // I don't know why it also makes the imap account disappear from Outlook

                    if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                        usersSMTPAddress = GetSMTPAddressViaOutlookObjectModel(sender);
                    // uses the Outlook object model so must be later and after the MAPI version
                    // gets the email address, but also wakens up the Exchange server
                    // and leaves Outlook a bit unstable
                    // it also seemed to make the imap account disappear, even before I started using MAPI
                }
                else
                {
                    // Not an Exchange mailbox, so no Exchange serve to wake up
                    isExchangeUser = false;
                    // For non-Exchange entries the entry's Address is taken as it is; the validity
                    // checks below still decide whether to look further.
                    usersSMTPAddress = sender.Address;
                    // if this is true then why go through all the Exchange stuff, which seems flaky and slow
                }
                // Still haven't got the address? Obtain in the old, less reliable way...
                if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                    usersSMTPAddress = GetSMTPAddressFromRegistry();

                if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                    usersSMTPAddress = GetUserEmailAddressFromInbox();

                if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                    usersSMTPAddress = GetEmailAddressFromSentItems();

                if (!OLUtils.IsValidEmailAddress(usersSMTPAddress))
                {
                    // SMTP-Address couldn't be determined (who'd have thought
                    // Exchange/AD would be able to  do such a trivial job... :-/ )
                    // Have to ask the user...
                    usersSMTPAddress = GetUserToInputEmailAddress();
                    // Only a typed address that passes validation is saved under "EmailAddress".
                    // GetSMTPAddressFromRegistry reads that key, so on a later run the registry
                    // step can succeed before any prompt is shown.
                    if (OLUtils.IsValidEmailAddress(usersSMTPAddress))
                        RegManager.Write("EmailAddress", usersSMTPAddress);
                }
                sbLog.AppendLine("Returning " + usersSMTPAddress);
                return usersSMTPAddress;
            }
            catch (Exception ex)
            {
                // Any exception lands here, including "MAPI can not be initialized." thrown by
                // GetAddrBook. The method returns whatever the field held at that moment, which
                // may be a partial result or the initial message text.
                Log.Error(ex);
                return usersSMTPAddress;
            }
            finally
            {
                if (sender != null)
                    ComObjects.ReleaseComObject(sender);
            }
        }

        /// <summary>
        /// Returns the value stored by an earlier confirmed prompt. What it returns when nothing
        /// was stored depends on RegManager.Read.
        /// </summary>
        private static string GetSMTPAddressFromRegistry()
        {
            sbLog.AppendLine("GetSMTPAddressFromRegistry");
            string emailAddress = RegManager.Read("EmailAddress");
            return emailAddress;
        }
        /// <summary>
        /// Walks the Inbox in the store's item order and takes the first mail item with exactly one
        /// recipient, treating that recipient as the user. Recipients is 1-based, hence index 1. No
        /// match, or an exception handled by ErrorHandler, yields an empty string.
        /// </summary>
        private static string GetUserEmailAddressFromInbox()
        {
            sbLog.AppendLine("GetSMTPAddressFromInbox");

            Outlook.NameSpace olNamespace = null;
            Outlook.MAPIFolder inbox = null;
            Outlook.Items inboxItems = null;
            Outlook.MailItem mailItem = null;

            try
            {
                olNamespace = (Outlook.NameSpace)olApp.GetNamespace("MAPI");
                inbox = olNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
                inboxItems = inbox.Items;

                foreach (var item in inboxItems)
                {
                    if (item is Outlook.MailItem)
                    {
                        mailItem = (Outlook.MailItem)item;
                        if (mailItem.Recipients.Count == 1)
                        {
                            return mailItem.Recipients[1].Address;
                        }
                    }
                }

                return string.Empty;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
            }
            finally
            {
                // Releases in reverse order of acquisition: the last mail item cast, then the item
                // collection, the folder and the namespace.
                if (mailItem != null)
                    ComObjects.ReleaseComObject(mailItem);

                if (inboxItems != null)
                    ComObjects.ReleaseComObject(inboxItems);

                if (inbox != null)
                    ComObjects.ReleaseComObject(inbox );

                if (olNamespace != null)
                    ComObjects.ReleaseComObject(olNamespace);
            }
            return string.Empty;
        }
        /// <summary>
        /// The returned AddressEntry is not released here, so the caller owns it. currentUser and
        /// the namespace are released in finally even on success, and the user's display name is
        /// copied into outlookUserName before that release.
        /// </summary>
        private static Outlook.AddressEntry GetUserAddressEntry()
        // Returns the Outlook AddressEntry object for the current user.
        {
            Outlook.AddressEntry userAddressEntry;
            Outlook.NameSpace olNameSpace = null;
            Outlook.Recipient currentUser = null;
            try
            {
                // A null namespace returns null without a log line, unlike the two null checks
                // below.
                olNameSpace = OutlookApplication.GetNamespace("MAPI");
                if (olNameSpace == null)
                    return null;

                currentUser = olNameSpace.CurrentUser;
                if (currentUser == null)
                {
                    sbLog.AppendLine("olCurrentUser is null");
                    return null;
                }

                outlookUserName = currentUser.Name;

                userAddressEntry = currentUser.AddressEntry;
                if (userAddressEntry == null)
                {
                    sbLog.AppendLine("olCurrentUser.Addressentry is null");
                    return null;
                }

                return userAddressEntry;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return null;
            }
            finally
            {
                if (currentUser != null)
                    ComObjects.ReleaseComObject(currentUser);
                if (olNameSpace != null)
                    ComObjects.ReleaseComObject(olNameSpace);
            }
        }
        /// <summary>
        /// Returns PrimarySmtpAddress when it is non-empty, otherwise the ExchangeUser's Address.
        /// It returns empty when the entry has no ExchangeUser or a call throws. The caller tests
        /// the result with OLUtils.IsValidEmailAddress before moving on to the address-book lookup.
        /// </summary>
        private static string GetUsersSMTPEmailAddressFromExchange(Outlook.AddressEntry olAddressEntry)
        {
            Outlook.ExchangeUser exchAddress = null;
            try
            {
                exchAddress = olAddressEntry.GetExchangeUser();
                if (exchAddress == null)
                {
                    // AddressEntryUserType.olExchangeUserAddressEntry
                    sbLog.AppendLine("olExchangeUser is null");
                    return string.Empty;
                }
                // These log lines record each value the branches below choose between, so
                // StartupLog shows why a given result was returned.
                sbLog.AppendLine("Exchange user type: " + exchAddress.AddressEntryUserType.ToString());
                sbLog.AppendLine("Exchange user address: " + exchAddress.Address);
                sbLog.AppendLine("Exchange user primary smtp address: " + exchAddress.PrimarySmtpAddress);

                // this is usually OK and does not wake up the Exchange Server
                if (!string.IsNullOrEmpty(exchAddress.PrimarySmtpAddress))
                    return exchAddress.PrimarySmtpAddress;
                // This is not a valid visible SMTP address - Outlook simply doesn't "resolve" the address.
                // It is something that looks like an Exchange-side namespace identifier.
                // It will trigger a Exchange administrative event every time it is called
                return exchAddress.Address;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return string.Empty;
            }
            finally
            {
                if (exchAddress != null)
                    ComObjects.ReleaseComObject(exchAddress);
            }
        }
        private static string CorrectKnownProblemEmailAddress(string address)
        {
            return address;
        }
        /// <summary>
        /// Offers each candidate from CompileListOfPossibleEmailAddresses in turn. Yes returns that
        /// candidate at once, No moves to the next one, and Cancel stops offering candidates.
        /// Whenever no candidate is accepted, including after Cancel or with an empty list, the
        /// user is asked to type the address.
        /// </summary>
        private static string GetUsersEmailAddressFromInbox(string exchangeName)
        {
            string inboxAddress = string.Empty;

            // Reads the first address in an item from the inbox that contains
            // the user's email address, assuming it to be correct
            ArrayList possibleEmails = new ArrayList();

            // build up a list of possible email addresses
            CompileListOfPossibleEmailAddresses(exchangeName, possibleEmails);

            DialogResult response;
            foreach (var possiblyUsefulAddress in possibleEmails)
            {
                response = EmailAddressConfirmed(possiblyUsefulAddress.ToString());
                if (response == DialogResult.Yes)
                {
                    sbLog.AppendLine("User confirmed email address from Inbox: " + possiblyUsefulAddress.ToString());
                    return possiblyUsefulAddress.ToString();
                }
                if (response == DialogResult.Cancel)
                    break;
            }

            // phew, we got to the end of the list without getting an address that the user recognised
            // so we are left with asking the user to type it in
            return GetUserToInputEmailAddress();
        }
        /// <summary>
        /// Keeps the text after the last "/", then the text after that part's first "-" if it has
        /// one, or else after its first "=". For example "/o=Org/cn=Recipients/cn=ab12-jsmith"
        /// gives last part "cn=ab12-jsmith" and then "jsmith", while "cn=jsmith" gives "jsmith".
        /// Without "/" the whole string is the last part, and without "-" or "=" IndexOf returns
        /// -1, so Substring(0) keeps it all.
        /// </summary>
        internal static string GetSMPTAddressName(string exchangeAddress)
        {
            // takes the end of the address after the last "/"
            // or the last "=' if the last "/" is missing
            // and thein takes everything after the last "=" or "-" if there is one

            string[] parts = exchangeAddress.Split('/');
            string lastPart = parts[parts.GetUpperBound(0)];

            string smptName = string.Empty;
            if (lastPart.Contains("-"))
                smptName = lastPart.Substring(lastPart.IndexOf("-") + 1);
            else
                smptName = lastPart.Substring(lastPart.IndexOf("=") + 1);

            return smptName;
        }
        /// <summary>
        /// Loops until the user confirms an address (Yes, which returns the input) or gives up
        /// (Cancel, which returns empty). Invalid text shows a message and sets No, so the prompt
        /// repeats. A valid address goes to EmailAddressConfirmed, where No also repeats the
        /// prompt.
        /// </summary>
        private static string GetUserToInputEmailAddress()
        {
            sbLog.AppendLine("Get SMTPAddress from user input");

            string userInput = string.Empty;
            // sb holds the prompt text and is reused below for the warning. productName must
            // already be set, which Init ensures by running GetAddinInfo before the Outlook
            // lookups.
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(productName + " needs to know your email address as it will be used to check your licence.");
            sb.AppendLine();
            sb.AppendLine("Please enter it now.");

            DialogResult DialogResult;
            do
            {
                userInput = Microsoft.VisualBasic.Interaction.InputBox(sb.ToString(),
                    "Input email", "", -1, -1);

                sbLog.AppendLine("User input email address: " + userInput);

                // InputBox returns an empty string both when the user cancels and when nothing is
                // typed. In either case a warning box is shown and the result is set to Cancel, so
                // the loop ends and the method returns empty.
                if (string.IsNullOrEmpty(userInput))
                {
                    sb.Length = 0;
                    sb.AppendLine("If you do not enter an email address " + productName + " may not be able to check your licence.");
                    sb.AppendLine();
                    sb.AppendLine("You will be asked again the next time you start Outlook");
                    sb.AppendLine();
                    sb.AppendLine("Click Yes to cancel and No to go back to entering your email address.");

                    MessageBox.Show(sb.ToString(),
                        "Are you sure you want to cancel?",
                        MessageBoxButtons.YesNo);
                    DialogResult = DialogResult.Cancel;
                }
                else
                {
                    if ( !OLUtils.IsValidEmailAddress(userInput) )
                    {
                        MessageBox.Show("That is not a valid email address");
                        DialogResult = DialogResult.No;
                    }
                    else
                    {
                        DialogResult = EmailAddressConfirmed(userInput);
                    }

                    if (DialogResult == DialogResult.Cancel)
                        sbLog.AppendLine("User canceled");
                    if (DialogResult == DialogResult.OK)
                        sbLog.AppendLine("User confirmed email address");
                    if (DialogResult == DialogResult.No)
                        sbLog.AppendLine("User rejected email address");
                    if (DialogResult == DialogResult.Yes)
                        return userInput;
                }
            } while (DialogResult != DialogResult.Yes && DialogResult != DialogResult.Cancel );

            return string.Empty;
        }
        /// <summary>
        /// Returns the YesNoCancel result directly, so callers only ever see Yes, No or Cancel. The
        /// extra evaluation-mode warning is appended only when neither the IP domain nor the logon
        /// domain contains the fixed marker text. Both sides are lower-cased, so the test ignores
        /// case. When no DNS domain exists, IPDomain supplies "not returned", which is checked like
        /// any other value.
        /// </summary>
        private static DialogResult EmailAddressConfirmed(string address)
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine("Is your email address  " + address + "?");
            sb.AppendLine();
            sb.AppendLine("Click Yes to use this address to register as a user of " + productName + ".");
            sb.AppendLine();
            sb.AppendLine("Click No to enter it again.");
            sb.AppendLine();
            sb.AppendLine("Click Cancel to give up entering your email address. ");
            sb.AppendLine();

            if (!IPDomain.ToLower().Contains("welsaro") &&
                !UserDomain.ToLower().Contains("welsaro"))
            {
                sb.Append("Canceling will usually mean " + ProductName +
                " cannot check your licence and you will be running in evaluation mode. ");
                sb.AppendLine("In this case, you will be asked again the next time you start Outlook.");
            }

            return MessageBox.Show(sb.ToString(), "Confirm email address",
                MessageBoxButtons.YesNoCancel);
        }

        /// <summary>
        /// Reads only the first item of Sent Items, since Items is 1-based. If that item is not a
        /// MailItem the result is empty, and an empty folder makes the indexer throw, which the
        /// catch also turns into empty. The caller still checks the returned SenderEmailAddress for
        /// validity.
        /// </summary>
        private static string GetEmailAddressFromSentItems()
        {
            sbLog.AppendLine("Get SMTPAddress From Sent Items");

            Outlook.NameSpace olNamespace = null;
            Outlook.MAPIFolder sentItems = null;
            Outlook.MailItem mailItem = null;
            try
            {
                olNamespace = (Outlook.NameSpace)olApp.GetNamespace("MAPI");
                sentItems = olNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail);
                mailItem = sentItems.Items[1] as Outlook.MailItem;
                if (mailItem != null)
                    return mailItem.SenderEmailAddress;
                return string.Empty;

            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return string.Empty;
            }
            finally
            {
                if (mailItem != null)
                    ComObjects.ReleaseComObject(mailItem);

                if (sentItems != null)
                    ComObjects.ReleaseComObject(sentItems);

                if (olNamespace != null)
                    ComObjects.ReleaseComObject(olNamespace);
            }
        }
        /// <summary>
        /// Adds the resolved first recipient of each Inbox mail item to possibleEmails when the
        /// address is non-empty, passes OLUtils.IsValidEmailAddress, starts with exchangeName and
        /// is not already listed, so duplicates are skipped. A mail item with no recipients makes
        /// Recipients[1] throw; the catch then ends the scan and keeps the addresses gathered so
        /// far.
        /// </summary>
        private static void CompileListOfPossibleEmailAddresses(string exchangeName, ArrayList possibleEmails)
        {
            // gets list of email addresses from inbox with username as the starting bit of the email address

            Outlook.NameSpace olNamespace = null;
            Outlook.MAPIFolder inbox = null;
            Outlook.Recipient recip = null;
            Outlook.MailItem item = null;
            string address;
            try
            {
                olNamespace = (Outlook.NameSpace)olApp.GetNamespace("MAPI");
                inbox = olNamespace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox);
                if (inbox.Items.Count > 0)
                {
                    // Items is 1-based, so the loop runs from 1 to Count inclusive, re-reading
                    // Count on each pass.
                    for (int i = 1; i <= inbox.Items.Count; i++)
                    {
                        item = inbox.Items[i] as Outlook.MailItem;
                        if (item != null)
                        {
                            recip = item.Recipients[1];
                            recip.Resolve();

                            address = recip.Address;
                            if (!string.IsNullOrEmpty(address) &&
                                OLUtils.IsValidEmailAddress(address) &&
                                address.StartsWith(exchangeName) &&
                                !possibleEmails.Contains(address))
                                possibleEmails.Add(address);
                        }
                    }
                }
                return;
            }
            catch (Exception ex)
            {
                ErrorHandler.Handle(ex);
                return;
            }
            finally
            {
                if (item != null)
                    ComObjects.ReleaseComObject(item);

                if (olNamespace != null)
                    ComObjects.ReleaseComObject(olNamespace);

                if (inbox != null)
                    ComObjects.ReleaseComObject(inbox);

                if (recip != null)
                    ComObjects.ReleaseComObject(recip);
            }
        }
        /// <summary>
        /// Splits olApp.Version into four parts and stores them. A version string with fewer than
        /// four parts throws IndexOutOfRangeException, which propagates out of Init because nothing
        /// here catches it. For "16.0.4266.1001" the method returns 16; a non-numeric first part
        /// returns 0.
        /// </summary>
        private static int GetOutlookMajorVersion()
        {
            string[] versionParts = olApp.Version.Split('.');
            strOutlookMajorVersion = versionParts[0];
            strOutlookMinorVersion = versionParts[1];
            strOutlookBuild = versionParts[2];
            strOutlookRevision = versionParts[3];

            string strNumber = olApp.Version.Substring(0, olApp.Version.IndexOf('.'));
            int number = 0;
            if (Int32.TryParse(strOutlookMajorVersion, out number))
                return number;
            else
                return 0;
        }
        /// <summary>
        /// Maps the major version to a display name. A 0 from a failed parse and any other unlisted
        /// value give "Outlook version not known", while 13 gives an empty name.
        /// </summary>
        private static string GetOutlookVersionName()
        {
            string outlookVersionName = string.Empty;

            switch (outlookMajorVersion)
            {
                case 9: { outlookVersionName = "Outlook 2000"; break; }
                case 10: { outlookVersionName = "Outlook 2002 (XP)"; break; }
                case 11: { outlookVersionName = "Outlook 2003"; break; }
                case 12: { outlookVersionName = "Outlook 2007"; break; }
                case 14: { outlookVersionName = "Outlook 2010"; break; }
                case 15: { outlookVersionName = "Outlook 2013"; break; }
                case 16: { outlookVersionName = "Outlook 2016"; break; }
                case 13: { break; }

                default:
                    {
                        outlookVersionName = "Outlook version not known";
                        break;
                    }
            }

            return outlookVersionName;
        }
        /// <summary>
        /// Only majors 14, 15 and 16 have a registry path; any other major gives "(32 bit)" without
        /// reading the registry. Otherwise a Bitness value containing "x86" means 32 bit, and
        /// anything else means 64 bit, including the empty string returned on error.
        /// </summary>
        private static string GetOutlookBitness()
        {
            string registryPath = GetOutlookBitnessPath();
            if (string.IsNullOrEmpty(registryPath))
                return "(32 bit)";

            string subKeyValue = string.Empty;
            subKeyValue = GetOutlookBitnessValue(registryPath);

            if (subKeyValue.Contains("x86"))
                return "(32 bit)";
            else
                return "(64 bit)";
        }
        private static string GetOutlookBitnessPath()
        {
            string registryPath = string.Empty;

            switch (outlookMajorVersion)
            {
                case 14:
                    {
                        registryPath = @"Software\Microsoft\Office\14.0\Outlook";
                        break;
                    }
                case 15:
                    {
                        registryPath = @"Software\Microsoft\Office\15.0\Outlook";
                        break;
                    }
                case 16:
                    {
                        registryPath = @"Software\Microsoft\Office\16.0\Outlook";
                        break;
                    }
                default:
                    {
                        registryPath = string.Empty;
                        break;
                    }
            }
            return registryPath;
        }
        /// <summary>
        /// Reads the Bitness value under HKEY_LOCAL_MACHINE and falls back to HKEY_CURRENT_USER
        /// only when that value is empty. The read at the top throws if the local-machine key or
        /// value is missing, so those cases end in the catch, which logs and returns empty.
        /// </summary>
        private static string GetOutlookBitnessValue(string subKeyPath)
        {
            string subKeyValue = string.Empty;
            try
            {
                subKeyValue = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subKeyPath).GetValue("Bitness").ToString();
                string keyValue = string.Empty;

                keyValue = GetOutlookBitnessValueFromLocalMachine(subKeyPath);
                if (string.IsNullOrEmpty(keyValue))
                    keyValue = GetOutlookBitnessFromCurrentUser(subKeyPath);
                return keyValue;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return string.Empty;
            }
        }
        /// <summary>
        /// Throws NullReferenceException when the key or the value is absent, so it relies on the
        /// caller's try.
        /// </summary>
        private static string GetOutlookBitnessValueFromLocalMachine(string subKeyPath)
        {
            string subKeyValue = string.Empty;
            subKeyValue =
                Microsoft.Win32.Registry.LocalMachine.OpenSubKey(subKeyPath).GetValue("Bitness").ToString();
            return subKeyValue;
        }
        /// <summary>
        /// Records the value it read through Log.Record before returning it; a missing key or value
        /// throws the same way as the local-machine read.
        /// </summary>
        private static string GetOutlookBitnessFromCurrentUser(string subKeyPath)
        {
            string currentUserOutlookBitness = string.Empty;

            currentUserOutlookBitness =
                Microsoft.Win32.Registry.CurrentUser.OpenSubKey(subKeyPath).GetValue("Bitness").ToString();
            Log.Record("currentUserOutlookBitnessSubKey " + currentUserOutlookBitness);

            return currentUserOutlookBitness;
        }

        /// <summary>
        /// These setters let callers override the values GetAddinInfo stored.
        /// </summary>
        public static string ProductCode { get => productCode; set => productCode = value; }
        public static string ProductName { get => productName; set => productName = value; }
        public static Version ProductVersion { get => productVersion; set => productVersion = value; }
        public static string CompanyName { get => companyName; set => companyName = value; }
        public static string ProductDescription { get => productDescription; set => productDescription = value; }

        /// <summary>
        /// gets the support email address for the company
        /// replaces the previous several different versions of this particular string
        /// </summary>
        public static string SupportEmailAddress => "support@addin-vendor.example";

        private static string productCode;
        private static string productName;
        private static Version productVersion;
        private static string companyName;
        private static string productDescription;
        private static string addinUtilsVersion;
        /// <summary>
        /// gets the version of the AddinUtils being used by the add-in
        /// </summary>
        public static string AddinUtilsVersion
        {
            // Read from this assembly on every access, so it reports the version of the utilities
            // assembly itself rather than the add-in's ProductVersion.
            get
            {
                // the .NET Framework in general uses the syntax Major.Minor.Build.Revision,
                // whereas COM applications use the syntax Major.Minor.Revision.Build.
                addinUtilsVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
                return addinUtilsVersion;
            }
        }

        /// <summary>
        /// productCode comes from the assembly Title and productName from AssemblyName; StrapLine
        /// and CompanyWebAddress switch on the code. myAddin.Version must be non-null, since
        /// ToString is called on it to build the "name (version)" text.
        /// </summary>
        private static void GetAddinInfo(VB.ApplicationServices.AssemblyInfo myAddin)
        {
            productCode = myAddin.Title;
            productName = myAddin.AssemblyName;
            productVersion = myAddin.Version;
            productNameAndVersion = string.Format("{0} ({1})", productName, productVersion.ToString());
            companyName = myAddin.CompanyName;
            productDescription = myAddin.Description;
        }

        /// <summary>
        /// String constant returning the Product Name and Version of this product
        /// </summary>
        private static string productNameAndVersion;
        /// <summary>
        /// The getter formats the current productName and productVersion on every read instead of
        /// returning the stored field, so values set through ProductName or ProductVersion show up
        /// here. The setter only changes the field that GetEnvironemtSummary reads.
        /// </summary>
        public static string ProductNameAndVersion
        {
            get
            {
                return string.Format("{0} ({1})", productName, productVersion.ToString());
            }
            set
            {
                productNameAndVersion = value;
            }
        }
        /// <summary>
        /// Matches the lower-cased product code, so "PJ1" and "pj1" both match, and unlisted codes
        /// return empty. productCode must be set, since ToLower is called on it.
        /// </summary>
        public static string StrapLine()
        {
            switch (productCode.ToLower())
            {
                case "pj1":
                case "pp1":
                    return "Save paper, ink and time.";
                case "pft":
                    return "Print email messages in date order.";
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// value used in licence check
        /// </summary>
        public static string UserDomain => SystemInformation.UserDomainName;

        /// <summary>
        /// Uses the machine's DNS domain from IPGlobalProperties and substitutes "not returned"
        /// when it is empty, so callers can lower-case the result without a null check.
        /// </summary>
        public static string IPDomain
        {
            get
            {
                string ipProp = IPGlobalProperties.GetIPGlobalProperties().DomainName;
                if (string.IsNullOrEmpty(ipProp))
                    return "not returned";
                return ipProp;
            }
        }
        private static string environmentSummary;

        public static string EnvironmentSummary
        {
            get { return environmentSummary; }
            set { environmentSummary = value; }
        }
        /// <summary>
        /// Reads the cached fields, so it shows the state as of Init and must run after
        /// GetAddinInfo and GetOutlookInfo; it also stores its text in environmentSummary. The data
        /// folder, log folder and default printer are queried live from Locations and Printer.
        /// </summary>
        private static string GetEnvironemtSummary()
        {
            StringBuilder stb = new StringBuilder();

            stb.AppendLine("*** Basic details ***");
            stb.AppendLine(productNameAndVersion);
            stb.AppendLine("AddinUtils (" + AddinUtilsVersion + ")");
            stb.AppendLine(outlookNameWithBitness);
            stb.AppendLine(windowsVersion);
            stb.AppendLine("Culture: " + windowsCulture);
            stb.AppendLine("Data folder: " + Locations.CorrespondenceDataFolderPath());
            stb.AppendLine("Log folder: " + Locations.GetLogFolder());
            stb.AppendLine("Primary email address: " + usersSMTPAddress);
            // moved from Common.cs in Print Preview
            stb.AppendLine("Windows default printer: " + Printer.CurrentWindowsDefaultPrinterName);
            environmentSummary = stb.ToString();
            return environmentSummary;
        }
        private static string companyWebAddress;
        public static string CompanyWebAddress
        {
            // Each read switches on the lower-cased productCode. For a code with no case the field
            // is left unchanged, so the result is whatever an earlier read stored, which starts as
            // null.
            get
            {
                switch (productCode.ToLower())
                {
                    case "pj1":
                        {
                            companyWebAddress = "www.product-one.example";
                            break;
                        }
                    case "p4t":
                        {
                            companyWebAddress = "www.product-two.example";
                            break;
                        }
                    case "acal":
                        {
                            companyWebAddress = "www.product-three.example";
                            break;
                        }
                }
                return companyWebAddress;
            }
        }
        // code to retrieve SMTPAddress from Exchange Server if address is as Exchnage personal email address
        private static string GetSMTPAddressViaOutlookObjectModel(Outlook.AddressEntry entry)
        {
            // Calls GetExchangeUser and reads PrimarySmtpAddress through late-bound reflection
            // rather than the typed interop members. A null entry or a null ExchangeUser gives
            // empty. The ExchangeUser is released in the inner finally after the return value has
            // been read.
            sbLog.AppendLine("GetSMTPAddressViaOutlookObjectModel");
            // just in case this is from an Exchange server
            try
            {
                if (entry != null)
                {
                    object exchangeUser = entry.GetType().InvokeMember("GetExchangeUser", BindingFlags.InvokeMethod, null, entry, new object[0]);
                    if (exchangeUser != null)
                        try
                        {
                            return exchangeUser.GetType().InvokeMember("PrimarySmtpAddress", BindingFlags.GetProperty, null, exchangeUser, new object[0]).ToString();
                        }
                        finally { ComObjects.ReleaseComObject(exchangeUser); }
                }
                return string.Empty;
            }
            catch (Exception ex)
            {
                Log.Error(ex);
                return string.Empty;
            }
        }
        /// <summary>
        /// Asks the MAPI address book to resolve the Exchange address as a display name, opens the
        /// matching entry and scans its proxy addresses for one starting with "SMTP:". The native
        /// structures are built and read by hand with offsets that assume 4-byte pointers, that is,
        /// a 32-bit process. Exceptions from GetAddrBook are not caught here and reach
        /// GetUsersSMTPAddress's catch.
        /// </summary>
        private static string GetSMTPAddressFromAddressBook(string exchangeAddress)
        {
            // SMTPAddress is the listed address in the Exchange Server address book
            sbLog.AppendLine("GetSMTPAddressFromAddressBook");
            string smtpAddress = string.Empty;
            IAddrBook addressBook = GetAddrBook();
            if (addressBook != null)
                try
                {
                    IntPtr pv = IntPtr.Zero;
                    // proptagArr holds one 16-byte SPropValue: the tag at offset 0, padding at 4
                    // and the value at 8. predResultRestriction holds an ADRLIST with a single
                    // ADRENTRY.
                    IntPtr proptagArr = Marshal.AllocHGlobal(16);
                    IntPtr predResultRestriction = Marshal.AllocHGlobal(16);
                    Marshal.WriteInt32(proptagArr, (int)MAPI.PR_DISPLAY_NAME);
                    Marshal.WriteInt32(new IntPtr(proptagArr.ToInt32() + 4), 0); //high-order bits for large-value props
                    pv = Marshal.StringToHGlobalAnsi(exchangeAddress);
                    // The value slot holds a pointer to an ANSI copy of exchangeAddress, matching
                    // the PT_STRING8 type of PR_DISPLAY_NAME.
                    Marshal.WriteInt64(new IntPtr(proptagArr.ToInt32() + 8), pv.ToInt32());

                    // ADRLIST layout: cEntries = 1 at offset 0, then the single ADRENTRY with
                    // ulReserved1 = 0 at 4, cValues = 1 at 8 and the rgPropVals pointer at 12.
                    Marshal.WriteInt32(predResultRestriction, 1);
                    Marshal.WriteInt32(new IntPtr(predResultRestriction.ToInt32() + 4), 0);
                    Marshal.WriteInt32(new IntPtr(predResultRestriction.ToInt32() + 8), 1);
                    Marshal.WriteInt32(new IntPtr(predResultRestriction.ToInt32() + 12), proptagArr.ToInt32());
                    try
                    {
                        // ResolveName returns 0 on success and rewrites the entry's property
                        // array, so cValues and rgPropVals are read back from the same offsets 8
                        // and 12. MAPI_DIALOG allows MAPI to show a selection dialog when the name
                        // is ambiguous.
                        if (addressBook.ResolveName(0, MAPI.MAPI_DIALOG, null, predResultRestriction) == 0)
                        {
                            SPropValue val;
                            val = new SPropValue();
                            int count = Marshal.ReadInt32(new IntPtr(predResultRestriction.ToInt32() + 8));
                            IntPtr props = new IntPtr(Marshal.ReadInt32(new IntPtr(predResultRestriction.ToInt32() + 12)));

                            for (int i = 0; i < count; i++)
                            {
                                // Each SPropValue is 16 bytes, so entry i starts at props + 16 *
                                // i.
                                val = (SPropValue)Marshal.PtrToStructure(new IntPtr(props.ToInt32() + 16 * i), typeof(SPropValue));
                                if (val.ulPropTag == MAPI.PR_ENTRYID)
                                {
                                    IntPtr objectInterface = IntPtr.Zero;
                                    IntPtr prop = IntPtr.Zero;
                                    uint ltype = 0;
                                    // For a PT_BINARY property the 8-byte value is an SBinary: the
                                    // byte count sits in the low 32 bits and the data pointer in
                                    // the high 32 bits.
                                    uint entryIDLength = (uint)(val.Value & 0xffffffff);
                                    IntPtr entryIDPtr = new IntPtr((int)(val.Value >> 32));
                                    if (addressBook.OpenEntry(entryIDLength, entryIDPtr, IntPtr.Zero, 0, out ltype, out objectInterface) == 0)
                                    {
                                        try
                                        {
                                            // PR_EMS_AB_PROXY_ADDRESSES is multi-valued. Its value
                                            // holds a count in the low 32 bits and a pointer to an
                                            // array of 4-byte string pointers in the high 32 bits.
                                            if (MAPI.HrGetOneProp(objectInterface, MAPI.PR_EMS_AB_PROXY_ADDRESSES, out prop) == MAPI.S_OK)
                                            {
                                                IntPtr ptr = IntPtr.Zero;
                                                SPropValue propval = (SPropValue)Marshal.PtrToStructure(prop, typeof(SPropValue));
                                                int cValues = (int)(propval.Value & 0xffffffff);
                                                IntPtr rgInt = new IntPtr((int)(propval.Value >> 32));

                                                for (int j = 0; j < cValues; j++)
                                                {
                                                    smtpAddress = Marshal.PtrToStringAnsi(new IntPtr(Marshal.ReadInt32(new IntPtr(rgInt.ToInt32() + 4 * j))));
                                                    if (smtpAddress.IndexOf("SMTP:") == 0)
                                                    {
                                                        smtpAddress = smtpAddress.Substring(5, smtpAddress.Length - 5);
                                                        break;
                                                    }
                                                }
                                            }
                                        }
                                        finally
                                        {
                                            // The property buffer is freed and the opened entry
                                            // released even when reading the proxy addresses
                                            // throws.
                                            if (prop != IntPtr.Zero)
                                                MAPI.MAPIFreeBuffer(prop);
                                            if (objectInterface != IntPtr.Zero)
                                                Marshal.Release(objectInterface);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    finally
                    {
                        // pv, proptagArr and predResultRestriction are freed whether or not
                        // ResolveName succeeded; the address book is released by the outer
                        // finally.
                        Marshal.FreeHGlobal(pv);
                        Marshal.FreeHGlobal(proptagArr);
                        Marshal.FreeHGlobal(predResultRestriction);
                    }
                }
                finally
                {
                    ComObjects.ReleaseComObject(addressBook);
                }
            return smtpAddress;
        }
        /// <summary>
        /// First tries to share an existing MAPI session with MAPI_ALLOW_OTHERS, and if that gives
        /// nothing, starts a new session on the default profile. The session and address-book
        /// pointers are wrapped as runtime-callable objects and their raw references released in
        /// the finally blocks. The returned IAddrBook keeps its own reference, and the caller must
        /// release it.
        /// </summary>
        private static IAddrBook GetAddrBook()
        {
            // A failed MAPIInitialize throws ApplicationException; every other failure below ends
            // in a null return.
            if (MAPI.MAPIInitialize(IntPtr.Zero) == MAPI.S_OK)
            {
                IntPtr mapiSession = IntPtr.Zero;
                MAPI.MAPILogonEx(0, null, null, MAPI.MAPI_EXTENDED | MAPI.MAPI_ALLOW_OTHERS, out mapiSession);
                if (mapiSession == IntPtr.Zero)
                    MAPI.MAPILogonEx(0, null, null, MAPI.MAPI_EXTENDED | MAPI.MAPI_NEW_SESSION | MAPI.MAPI_USE_DEFAULT, out mapiSession);
                if (mapiSession != IntPtr.Zero)
                    try
                    {
                        object session = Marshal.GetObjectForIUnknown(mapiSession);
                        if (session != null)
                            try
                            {
                                IMAPISession mapiSess = session as IMAPISession;
                                if (mapiSess != null)
                                {
                                    IntPtr ab = IntPtr.Zero;
                                    mapiSess.OpenAddressBook(0, IntPtr.Zero, MAPI.AB_NO_DIALOG, out ab);
                                    if (ab != IntPtr.Zero)
                                        try
                                        {
                                            object objectAB = Marshal.GetObjectForIUnknown(ab);
                                            if (objectAB != null)
                                                return objectAB as IAddrBook;
                                        }
                                        finally { Marshal.Release(ab); }
                                }
                            }
                            finally { ComObjects.ReleaseComObject(session); }
                    }
                    finally { Marshal.Release(mapiSession); }
            }
            else
                throw new ApplicationException("MAPI can not be initialized.");
            return null;
        }
        /// <summary>
        /// Gets IMAPIProp by QueryInterface on the object's IUnknown, reads one property with
        /// HrGetOneProp and treats its value as a pointer to an ANSI string, so only string-typed
        /// tags give text. A null object, a failed QueryInterface or a missing property gives an
        /// empty string. The MAPI buffer and both interface pointers are freed in finally.
        /// </summary>
        private static string GetMAPIProp(object oMAPIObject, uint uiPropertyTag)
        {
            if (oMAPIObject == null)
                return "";

            string strRUID = "";
            IntPtr ptrTemp = IntPtr.Zero;
            IntPtr ptrIUnknown = IntPtr.Zero;
            IntPtr ptrIUnknownMAPIPROP = IntPtr.Zero;
            try
            {
                // MAPIInitialize is called on every use before the interface pointers are touched;
                // its result is not checked here.
                MAPI.MAPIInitialize(IntPtr.Zero);
                const string IID_IMAPIProp = @"00020303-0000-0000-C000-000000000046";
                ptrIUnknown = Marshal.GetIUnknownForObject(oMAPIObject);
                Guid iid = new Guid(IID_IMAPIProp);
                if (0 == Marshal.QueryInterface(ptrIUnknown, ref iid, out ptrIUnknownMAPIPROP))
                {
                    try
                    {
                        MAPI.HrGetOneProp(ptrIUnknownMAPIPROP, uiPropertyTag, out ptrTemp);
                        if (ptrTemp == IntPtr.Zero)
                            return "";
                        strRUID = Marshal.PtrToStringAnsi(new IntPtr(((SPropValue)(Marshal.PtrToStructure(ptrTemp, typeof(SPropValue)))).Value));
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                }

            }
            finally
            {
                if (ptrTemp != IntPtr.Zero)
                    MAPI.MAPIFreeBuffer(ptrTemp);
                if (ptrIUnknownMAPIPROP != IntPtr.Zero)
                    Marshal.Release(ptrIUnknownMAPIPROP);
                if (ptrIUnknown != IntPtr.Zero)
                    Marshal.Release(ptrIUnknown);

            }
            return strRUID;
        }
        /// <summary>
        /// Constants and P/Invoke declarations for Extended MAPI. A property tag packs the property
        /// ID into the high 16 bits and the type into the low 16 bits.
        /// </summary>
        internal class MAPI
        {
            //MAPI constants from mapicode.h, mapidefs.h, mapitags.h, mapix.h and winError.h


            public const int S_OK = (int)0x00000000;
            //MAPIAlloc Flags
            public const uint MV_FLAG = 0x00001000;

            //Property Type
            public const uint PT_UNSPECIFIED = 0

            ,
            PT_NULL = 1    // NULL property value

            ,
            PT_I2 = 2    // Signed 16-bit value

            ,
            PT_LONG = 3    // Signed 32-bit value

            ,
            PT_R4 = 4    // 4-byte floating point

            ,
            PT_DOUBLE = 5    // Floating point double

            ,
            PT_CURRENCY = 6    // Signed 64-bit int (decimal w/4 digits right of decimal pt)

            ,
            PT_APPTIME = 7    // Application time

            ,
            PT_ERROR = 10    // 32 bit error value

            ,
            PT_BOOLEAN = 11    // 16-bit boolean (non-zero true)

            ,
            PT_OBJECT = 13    // Embedded object in a property

            ,
            PT_I8 = 20    // 8-byte signed integer

            ,
            PT_STRING8 = 30    // Null terminated 8-bit character string

            ,
            PT_UNICODE = 31    // Null terminated Unicode string

            ,
            PT_SYSTIME = 64    // FILETIME 64-bit int w/ number of 100ns periods since Jan 1,1601

            ,
            PT_CLSID = 72    // OLE GUID

            ,
            PT_BINARY = 258    // Uninterpreted (counted byte array)

            ,
            PT_MV_TSTRING = (MV_FLAG | PT_STRING8);

            //Property Tags
            public const uint PR_SENDER_ADDRTYPE = (PT_STRING8 | (uint)(0x0C1E << 16));
            public const uint PR_SENDER_EMAIL_ADDRESS = (PT_STRING8 | (uint)(0x0C1F << 16));
            public const uint PR_SENDER_NAME = (PT_STRING8 | (uint)(0x0C1A << 16));
            public const uint PR_ADDRTYPE = (PT_STRING8 | (uint)(0x3002 << 16));
            public const uint PR_ADDRTYPE_W = (PT_UNICODE | (uint)(0x3002 << 16));
            public const uint PR_EMAIL_ADDRESS = (PT_STRING8 | (uint)(0x3003 << 16));
            public const uint PR_EMAIL_ADDRESS_W = (PT_UNICODE | (uint)(0x3003 << 16));
            /// <summary>
            /// PR_DISPLAY_NAME is 0x3001 &lt;&lt; 16 | 30 = 0x3001001E. The _W variants differ only
            /// in using type 31 for Unicode strings.
            /// </summary>
            public const uint PR_DISPLAY_NAME = (PT_STRING8 | (uint)(0x3001 << 16));
            public const uint PR_DISPLAY_NAME_W = (PT_UNICODE | (uint)(0x3001 << 16));
            public const uint PR_ENTRYID = (PT_BINARY | (uint)(0x0FFF << 16));
            /// <summary>
            /// PT_MV_TSTRING is MV_FLAG | PT_STRING8 = 0x101E, so this tag is 0x800F101E, the
            /// multi-valued ANSI string property read in GetSMTPAddressFromAddressBook.
            /// </summary>
            public const uint PR_EMS_AB_PROXY_ADDRESSES = (PT_MV_TSTRING | ((uint)0x800F << 16));
            public const uint PR_SMTP_ADDRESS = (PT_STRING8 | (uint)(0x39FE << 16));
            public const uint PR_SMTP_ADDRESS_W = (PT_UNICODE | (uint)(0x39FE << 16));

            //Logon flags
            public const uint MAPI_NEW_SESSION = 0x00000002;
            public const uint MAPI_FORCE_DOWNLOAD = 0x00001000;
            public const uint MAPI_LOGON_UI = 0x00000001;
            public const uint MAPI_ALLOW_OTHERS = 0x00000008;
            public const uint MAPI_EXPLICIT_PROFILE = 0x00000010;
            public const uint MAPI_EXTENDED = 0x00000020;
            public const uint MAPI_SERVICE_UI_ALWAYS = 0x00002000;
            public const uint MAPI_NO_MAIL = 0x00008000;
            public const uint MAPI_USE_DEFAULT = 0x00000040;

            //Address book dialog flags
            public const uint AB_NO_DIALOG = 0x00000001;
            public const uint MAPI_DIALOG = 0x00000008;

            //Interface IIDs
            public const string IID_IMAPIProp = @"00020303-0000-0000-C000-000000000046";

            /// <summary>
            /// The entry points use the decorated stdcall names MAPI32.DLL exports to 32-bit
            /// callers. The suffix is the argument size in bytes, so three 4-byte arguments give
            /// HrGetOneProp@12.
            /// </summary>
            [DllImport("MAPI32.DLL", CharSet = CharSet.Ansi, EntryPoint = "HrGetOneProp@12")]//make sure function exported correctly if CallingConvention is used with it
            public static extern int HrGetOneProp(IntPtr pmp, uint ulPropTag, out System.IntPtr ppProp);

            //MAPI Functions
            [DllImport("MAPI32.DLL", CharSet = CharSet.Ansi, EntryPoint = "MAPIFreeBuffer@4")]
            public static extern void MAPIFreeBuffer(IntPtr lpBuffer);
            [DllImport("MAPI32.DLL", CharSet = CharSet.Ansi, EntryPoint = "MAPIInitialize@4")]
            public static extern int MAPIInitialize(IntPtr lpMapiInit);
            /// <summary>
            /// Profile name and password are marshalled as wide strings; both calls in GetAddrBook
            /// pass null for them.
            /// </summary>
            [DllImport("MAPI32.DLL", CharSet = CharSet.Ansi, EntryPoint = "MAPILogonEx@20")]
            public static extern int MAPILogonEx(
                uint ulUIParam,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszProfileName,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszPassword,
                uint flFlags,
                out IntPtr lppSession
                );
        }
        /// <summary>
        /// An IUnknown-based COM interface whose methods must stay in vtable order, with the
        /// IMAPIProp methods first and the address-book methods after them. Reordering, adding or
        /// removing a member shifts every later slot, and calls would then reach the wrong native
        /// method.
        /// </summary>
        [ComImport]
        [ComVisible(false)]
        [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        [Guid("00020309-0000-0000-C000-000000000046")]
        public interface IAddrBook
        {
            int GetLastError(
                int hResult,
                UInt32 ulFlags,
                out IntPtr lppMAPIError);
            int SaveChanges(
                UInt32 ulFlags);
            int GetProps(
                IntPtr lpPropTagArray,
                UInt32 ulFlags,
                out UInt32 lpcValues,
                out IntPtr lppPropArray);
            int GetPropList(
                UInt32 ulFlags,
                out IntPtr lppPropTagArray);
            int OpenProperty(
                UInt32 ulPropTag,
                ref Guid lpiid,
                UInt32 ulInterfaceOptions,
                UInt32 ulFlags,
                out IntPtr lppUnk);
            int SetProps(
                UInt32 cValues,
                IntPtr lpPropArray,
                out IntPtr lppProblems);
            int DeleteProps(
                IntPtr lpPropTagArray,
                out IntPtr lppProblems);
            int CopyTo(
                UInt32 ciidExclude,
                ref Guid rgiidExclude,
                IntPtr lpExcludeProps,
                UInt32 ulUIParam,
                IntPtr lpProgress,
                ref Guid lpInterface,
                IntPtr lpDestObj,
                UInt32 ulFlags,
                out IntPtr lppProblems);
            int CopyProps(
                IntPtr lpIncludeProps,
                UInt32 ulUIParam,
                IntPtr lpProgress,
                ref Guid lpInterface,
                IntPtr lpDestObj,
                UInt32 ulFlags,
                out IntPtr lppProblems);
            int GetNamesFromIDs(
                out IntPtr lppPropTags,
                ref Guid lpPropSetGuid,
                UInt32 ulFlags,
                out UInt32 lpcPropNames,
                out IntPtr lpppPropNames);
            int GetIDsFromNames(
                UInt32 cPropNames,
                ref IntPtr lppPropNames,
                UInt32 ulFlags,
                out IntPtr lppPropTags);
            /// <summary>
            /// Called with a null interface pointer, which asks MAPI for the entry's default
            /// interface. The pointer it returns is released by the caller with Marshal.Release.
            /// </summary>
            int OpenEntry(
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                IntPtr lpInterface,
                UInt32 ulFlags,
                out UInt32 lpulObjType,
                out IntPtr lppUnk);
            int CompareEntryIDs(
                UInt32 cbEntryID1,
                IntPtr lpEntryID1,
                UInt32 cbEntryID2,
                IntPtr lpEntryID2,
                UInt32 ulFlags,
                out UInt32 lpulResult);
            int Advise(
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                UInt32 ulEventMask,
                IntPtr lpAdviseSink,
                out UInt32 lpulConnection);
            int Unadvise(
                UInt32 ulConnection);
            int CreateOneOff(
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszName,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszAdrType,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszAddress,
                UInt32 ulFlags,
                out UInt32 lpcbEntryID,
                out IntPtr lppEntryID);
            int NewEntry(
                UInt32 ulUIParam,
                UInt32 ulFlags,
                UInt32 cbEIDContainer,
                IntPtr lpEIDContainer,
                UInt32 cbEIDNewEntryTpl,
                IntPtr lpEIDNewEntryTpl,
                out UInt32 lpcbEIDNewEntry,
                out IntPtr lppEIDNewEntry);
            /// <summary>
            /// GetSMTPAddressFromAddressBook passes its hand-built ADRLIST here and reads the
            /// resolved properties back from the same memory.
            /// </summary>
            int ResolveName(
                UInt32 ulUIParam,
                UInt32 ulFlags,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszNewEntryTitle,
                IntPtr lpAdrList);
            int Address(
                out UInt32 lpulUIParam,
                IntPtr lpAdrParms,
                out IntPtr lppAdrList);
            int Details(
                out UInt32 lpulUIParam,
                IntPtr lpfnDismiss,
                IntPtr lpvDismissContext,
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                IntPtr lpfButtonCallback,
                IntPtr lpvButtonContext,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszButtonText,
                UInt32 ulFlags);
            int RecipOptions(
                UInt32 ulUIParam,
                UInt32 ulFlags,
                IntPtr lpRecip);
            int QueryDefaultRecipOpt(
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszAdrType,
                UInt32 ulFlags,
                out UInt32 lpcValues,
                out IntPtr lppOptions);
            int GetPAB(
                out UInt32 lpcbEntryID,
                out IntPtr lppEntryID);
            int SetPAB(
                UInt32 cbEntryID,
                IntPtr lpEntryID);
            int GetDefaultDir(
                out UInt32 lpcbEntryID,
                out IntPtr lppEntryID);
            int SetDefaultDir(
                UInt32 cbEntryID,
                IntPtr lpEntryID);
            int GetSearchPath(
                UInt32 ulFlags,
                out IntPtr lppSearchPath);
            int SetSearchPath(
                UInt32 ulFlags,
                IntPtr lpSearchPath);
            int PrepareRecips(
                UInt32 ulFlags,
                IntPtr lpSPropTagArray,
                IntPtr lpRecipList);
        }
        /// <summary>
        /// Same vtable-order rule as IAddrBook: members must match the native IMAPISession slots
        /// after IUnknown. Only OpenAddressBook is called in this file.
        /// </summary>
        [ComVisible(false)]
        [ComImport]
        [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        [Guid("00020300-0000-0000-C000-000000000046")]
        public interface IMAPISession
        {
            int GetLastError(
                int hResult,
                UInt32 ulFlags,
                out IntPtr lppMAPIError);
            int GetMsgStoresTable(
                UInt32 ulFlags,
                out IntPtr lppTable);
            int OpenMsgStore(
                UInt32 ulUIParam,
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                ref Guid lpInterface,
                UInt32 ulFlags,
                out IntPtr lppMDB);
            /// <summary>
            /// Called with AB_NO_DIALOG and a null interface pointer; GetAddrBook wraps the
            /// returned pointer and then releases the raw reference.
            /// </summary>
            int OpenAddressBook(
                UInt32 ulUIParam,
                IntPtr lpInterface,
                UInt32 ulFlags,
                out IntPtr lppAdrBook);
            int OpenProfileSection(
                ref Guid lpUID,
                ref Guid lpInterface,
                UInt32 ulFlags,
                out IntPtr lppProfSect);
            int GetStatusTable(
                UInt32 ulFlags,
                out IntPtr lppTable);
            int OpenEntry(
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                ref Guid lpInterface,
                UInt32 ulFlags,
                out UInt32 lpulObjType,
                out IntPtr lppUnk);
            int CompareEntryIDs(
                UInt32 cbEntryID1,
                IntPtr lpEntryID1,
                UInt32 cbEntryID2,
                IntPtr lpEntryID2,
                UInt32 ulFlags,
                out UInt32 lpulResult);
            int Advise(
                UInt32 cbEntryID,
                IntPtr lpEntryID,
                UInt32 ulEventMask,
                IntPtr lpAdviseSink,
                out UInt32 lpulConnection);
            int Unadvise(
                UInt32 ulConnection);
            int MessageOptions(
                UInt32 ulUIParam,
                UInt32 ulFlags,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszAdrType,
                IntPtr lpMessage);
            int QueryDefaultMessageOpt(
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszAdrType,
                UInt32 ulFlags,
                out UInt32 lpcValues,
                out IntPtr lppOptions);
            int EnumAdrTypes(
                UInt32 ulFlags,
                out UInt32 lpcAdrTypes,
                out IntPtr lpppszAdrTypes);
            int QueryIdentity(
                out UInt32 lpcbEntryID,
                out IntPtr lppEntryID);
            int Logoff(
                UInt32 ulUIParam,
                UInt32 ulFlags,
                UInt32 ulReserved);
            int SetDefaultStore(
                UInt32 ulFlags,
                UInt32 cbEntryID,
                IntPtr lpEntryID);
            int AdminServices(
                UInt32 ulFlags,
                out IntPtr lppServiceAdmin);
            int ShowForm(
                UInt32 ulUIParam,
                IntPtr lpMsgStore,
                IntPtr lpParentFolder,
                ref Guid lpInterface,
                UInt32 ulMessageToken,
                IntPtr lpMessageSent,
                UInt32 ulFlags,
                UInt32 ulMessageStatus,
                UInt32 ulMessageFlags,
                UInt32 ulAccess,
                [MarshalAs(UnmanagedType.LPWStr)]
                string lpszMessageClass);
            int PrepareForm(
                ref Guid lpInterface,
                IntPtr lpMessage,
                out UInt32 lpulMessageToken);
        }
        /// <summary>
        /// Mirrors MAPI's SPropValue in a 32-bit process: a 4-byte tag, 4 bytes of padding and an
        /// 8-byte union read as Int64 whose meaning depends on the tag's type. The total of 16
        /// bytes is the stride the address-book code steps by.
        /// </summary>
        public struct SPropValue
        {
            public uint ulPropTag;
            public uint dwAlignPad;
            public Int64 Value;
        }
    }
}
