using System;
using System.Data;
using System.IO;
using Microsoft.Office.Interop.Outlook;
using CyviTia.AddinUtils;
using CyviTia.ACalWinFormLib.Logic;
using Exception = System.Exception;

namespace CyviTia.ACalWinFormLib.Data {
    /// <summary>
    /// Owners of shared calendars and how long each is registered (ACalUsers.xml). The file goes
    /// to support with a registration request; the reply brings it back with the dates filled
    /// in. Disposed as any DataSet.
    /// </summary>
    public partial class ACalLicencedUsers {
        private static string FilePath => $"{Locations.AppDataFolderPath}\\{ACalStrings.UsersFileName}";

        public void ReadACalUsersFromXML() {
            try {
                Clear();
                if (File.Exists(FilePath)) {
                    ReadXml(FilePath);
                }
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Reading registered users", FilePath);
                Clear();
            }
        }

        /// <summary>True when the owner is registered until today or later.</summary>
        public bool UserHasCurrentRegistration(string email) {
            if (Users.Count == 0) {
                ReadACalUsersFromXML();
            }

            foreach (UsersRow u in Users) {
                if (string.Equals(u.Email, email, StringComparison.OrdinalIgnoreCase)
                    && !u.IsNull(Users.RegisteredUntilColumn) && u.RegisteredUntil.Date >= DateTime.Today) {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Adds the owners of the shared calendars in the folder list, saves the file and mails
        /// it to support asking for their registration details.
        /// </summary>
        public void SendRegistrationRequestByEmail() {
            ACalData.CalenderFolders.ReadFoldersFromXmlIfEmpty();
            foreach (ACalFolders.FoldersRow f in ACalData.CalenderFolders.Folders) {
                if (f.RowState == DataRowState.Deleted || !f.IsShared || string.IsNullOrEmpty(f.SharedOwnerEmail)) {
                    continue;
                }

                bool known = false;
                foreach (UsersRow u in Users) {
                    known |= string.Equals(u.Email, f.SharedOwnerEmail, StringComparison.OrdinalIgnoreCase);
                }

                if (!known) {
                    UsersRow u = Users.NewUsersRow();
                    u.Email = f.SharedOwnerEmail;
                    Users.AddUsersRow(u);
                }
            }

            try {
                WriteXml(FilePath);
                MailItem mail = (MailItem)Info.OutlookApplication.CreateItem(OlItemType.olMailItem);
                mail.To = ACalStrings.SupportEmailAddress;
                mail.Subject = ACalStrings.RequestForSharedCalendarRegistrationDetails;
                mail.Body = $"Please send the registration details of the {Users.Count} shared calendar owner(s) in the attached file.";
                mail.Attachments.Add(FilePath);
                mail.Send();
            } catch (Exception ex) {
                ErrorHandler.Handle(ex, "Sending the registration request");
            }
        }
    }
}
