/*
 * Decides whether to offer a newer published version of the product and whether the user wants the
 * download page. The caller passes the version found on the web, and the last version seen is kept
 * in the registry so that each published version prompts only once. Versions are compared with
 * System.Version, and a separate method probes a fixed web address to test connectivity.
 */
using System;
using System.Net;
using System.Text;
using System.Windows.Forms;

namespace CyviTia.AddinUtils {
    public static class CheckForNewVersion {
        static CheckForNewVersion() {
        }

        /// <summary>
        /// Returns true only if a response arrives. Any exception gives false, including the
        /// WebException that GetResponse raises for an HTTP error status.
        /// </summary>
        public static bool HasInternetConnection() {
            Licence.SetProtocolsForWebCall();
            Uri CyviTiaURL = new Uri(@"https://www.cyvitia.net");
            WebRequest webRequest = null;
            try {
                webRequest = WebRequest.Create(CyviTiaURL);
                // 3000 ms limits the probe to three seconds.
                webRequest.Timeout = 3000;
            } catch (Exception e) {
                Log.Error(e, "", "", false);
            }
            // If creation failed above, webRequest is still null, so this call throws and the
            // catch returns false.
            try {
                webRequest.GetResponse().Close();
                webRequest = null;
                return true;
            } catch {
                return false;
            }
        }

        /// <summary>
        /// Example: the registry holds 1.2.0, the web has 1.3.0 and the local version is 1.2.5, so
        /// the user is prompted and 1.3.0 is stored. A later call with 1.3.0 matches the stored
        /// value and returns false without prompting.
        /// </summary>
        public static bool UserChoosesToViewDownloadPageHavingBeenAlertedToNewVersion(string versionCurrentlyOnWeb) {
            bool viewDownloadPage = false;
            string lastVersionNumberOnWeb = RegManager.Read(RegManager.RegKeyLastVersionNumberFromWeb);
            if (versionCurrentlyOnWeb != lastVersionNumberOnWeb) {
                if (WebVersionIsNewer(versionCurrentlyOnWeb, Info.ProductVersion.ToString())) {
                    viewDownloadPage = UsersReposeHavingBeenShownExplanation(versionCurrentlyOnWeb);
                }
                // Stored even when the web version is not newer, so the same string does not
                // trigger a comparison or prompt again.
                RegManager.Write(RegManager.RegKeyLastVersionNumberFromWeb, versionCurrentlyOnWeb);
            }
            return viewDownloadPage;
        }

        /// <summary>
        /// Null or empty input on either side means no prompt. Components compare numerically, so
        /// 1.10.0 is newer than 1.9.0. A string that Version cannot parse throws to the caller.
        /// </summary>
        private static bool WebVersionIsNewer(string strWebVersion, string strLocalVersion) {
            if (string.IsNullOrEmpty(strWebVersion) || string.IsNullOrEmpty(strLocalVersion)) { return false; }
            Version vWebVersion = new Version(strWebVersion);
            Version vLocalVersion = new Version(strLocalVersion);
            if (vWebVersion > vLocalVersion) {
                return true;
            } else {
                return false;
            }
        }

        /// <summary>
        /// The admin check only chooses the wording, and for either user Yes returns true.
        /// </summary>
        private static bool UsersReposeHavingBeenShownExplanation(string currentWebVersion) {
            bool viewDownloadPage = false;
            if (Utils.IsUserAdministrator()) {
                if (MessageBox.Show(MessageForAdminUser(currentWebVersion), "Get new version?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes) {
                    viewDownloadPage = true;
                }
            } else {
                if (MessageBox.Show(MessageForNonAdminUser(currentWebVersion), "Go to Download web page?", MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) == DialogResult.Yes) {
                    viewDownloadPage = true;
                }
            }
            return viewDownloadPage;
        }

        private static string MessageForAdminUser(string currentWebVersion) {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(string.Format("A newer version of {0} is available: {1}.", Info.ProductName, currentWebVersion));
            sb.AppendLine();
            sb.AppendLine("You have version " + Info.ProductVersion.ToString() + ".");
            sb.AppendLine();
            sb.AppendLine(string.Format("If you click Yes you will be taken to the Download page on the {0} web site.", Info.ProductName));
            sb.AppendLine();
            sb.AppendLine("If you choose to do so you will be able to download and install the new version.");
            sb.AppendLine();
            sb.AppendLine("On that web page there is a link to the Version History page where you can see the list of new features, improvements and bug fixes.");
            return sb.ToString();
        }

        /// <summary>
        /// Same layout as the admin text, but it warns that installing needs administrator rights.
        /// </summary>
        private static string MessageForNonAdminUser(string currentWebVersion) {
            StringBuilder sb = new StringBuilder();
            sb.AppendLine(string.Format("A newer version of {0} is available: {1}.", Info.ProductName, currentWebVersion));
            sb.AppendLine();
            sb.AppendLine("You have version " + Info.ProductVersion.ToString() + ".");
            sb.AppendLine();
            sb.AppendLine(string.Format("If you click Yes you will be taken to the Download page on the {0} web sit", Info.ProductName));
            sb.AppendLine("It looks as though you do not have administrator rights on this machine so you will not be able to instll the new version unaided.");
            sb.AppendLine();
            sb.AppendLine("However, on that web page there is a link to the Version History page where you can see the list of new features, improvements and bug fixes.");
            return sb.ToString();
        }
    }
}
