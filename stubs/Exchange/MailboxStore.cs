// Stand-in for the Exchange server behind the Exchange Web Services managed API: the mailboxes,
// kept as folders under the directory named by ACAL_EXCHANGE_STORE (default: a folder under the
// temp directory). A mailbox exists when its folder (named by its SMTP address) exists; each
// mail folder is one XML file of items, and user configurations are files of their XML data.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    internal static class MailboxStore
    {
        internal const string NoMailboxMessage = "The SMTP address has no mailbox associated with it.";
        internal const string NotFoundMessage = "The specified object was not found in the store.";

        internal static string Root
        {
            get
            {
                string root = Environment.GetEnvironmentVariable("ACAL_EXCHANGE_STORE");
                if (string.IsNullOrEmpty(root)) root = Path.Combine(Path.GetTempPath(), "ACalExchangeStore");
                Directory.CreateDirectory(root);
                return root;
            }
        }

        /// <summary>The EWS address that Autodiscover answers and the only one the server listens on.</summary>
        internal static string EwsUrl
        {
            get
            {
                string url = Environment.GetEnvironmentVariable("ACAL_EXCHANGE_EWS_URL");
                return string.IsNullOrEmpty(url) ? "https://localhost/EWS/Exchange.asmx" : url;
            }
        }

        internal static string MailboxPath(string smtpAddress) => Path.Combine(Root, smtpAddress.Trim().ToLowerInvariant());

        internal static bool MailboxExists(string smtpAddress) =>
            !string.IsNullOrWhiteSpace(smtpAddress) && smtpAddress.Contains("@") && Directory.Exists(MailboxPath(smtpAddress));

        internal static void CheckMailbox(string smtpAddress)
        {
            if (!MailboxExists(smtpAddress)) throw new ServiceResponseException(ServiceError.ErrorNonExistentMailbox, NoMailboxMessage);
        }

        private static string FolderFile(string mailbox, WellKnownFolderName folder) => Path.Combine(MailboxPath(mailbox), folder + ".xml");

        internal static List<Item> Load(ExchangeService service, string mailbox, WellKnownFolderName folder)
        {
            CheckMailbox(mailbox);
            string file = FolderFile(mailbox, folder);
            if (!File.Exists(file)) return new List<Item>();
            // Every stored item is read back as an Appointment, whatever its ItemClass. EWS
            // returns each item as its own type, such as EmailMessage or Contact.
            return XDocument.Load(file).Root.Elements("Item").Select(e => (Item)FromXml(service, mailbox, folder, e)).ToList();
        }

        internal static void Save(string mailbox, WellKnownFolderName folder, IEnumerable<Item> items)
        {
            new XDocument(new XElement("Items", items.Select(ToXml))).Save(FolderFile(mailbox, folder));
        }

        /// <summary>Adds new items to a folder, giving each an id.</summary>
        internal static void Add(string mailbox, WellKnownFolderName folder, IEnumerable<Item> newItems)
        {
            List<Item> items = Load(null, mailbox, folder);
            foreach (Item item in newItems)
            {
                // New ids are 32-digit hex GUIDs, unlike the longer Base64 ids Exchange gives.
                if (item.Id == null) item.Id = new ItemId(Guid.NewGuid().ToString("N"));
                item.Mailbox = mailbox;
                item.Folder = folder;
                items.RemoveAll(i => i.Id.Equals(item.Id));
                items.Add(item);
            }
            Save(mailbox, folder, items);
        }

        /// <summary>Removes an item from whichever folder of the mailbox holds it; false if none does.</summary>
        internal static bool Delete(string mailbox, ItemId id, DeleteMode mode)
        {
            foreach (WellKnownFolderName folder in Enum.GetValues(typeof(WellKnownFolderName)))
            {
                List<Item> items = Load(null, mailbox, folder);
                Item found = items.FirstOrDefault(i => i.Id.Equals(id));
                if (found == null) continue;
                items.Remove(found);
                Save(mailbox, folder, items);
                // SoftDelete and HardDelete both drop the item outright, whereas Exchange keeps a
                // soft-deleted item recoverable in the mailbox's Recoverable Items.
                if (mode == DeleteMode.MoveToDeletedItems && folder != WellKnownFolderName.DeletedItems)
                {
                    // The moved item keeps its id, whereas Exchange gives an item moved to another
                    // folder a new ItemId.
                    Add(mailbox, WellKnownFolderName.DeletedItems, new[] { found });
                }
                return true;
            }
            return false;
        }

        internal static string ConfigurationFile(string mailbox, string name, WellKnownFolderName folder)
        {
            string dir = Path.Combine(MailboxPath(mailbox), "UserConfiguration");
            Directory.CreateDirectory(dir);
            return Path.Combine(dir, folder + "." + name + ".xml");
        }

        private static XElement ToXml(Item item)
        {
            var e = new XElement("Item",
                new XAttribute("Id", item.Id.UniqueId),
                new XElement("ItemClass", item.ItemClass ?? string.Empty),
                new XElement("Subject", item.Subject ?? string.Empty),
                new XElement("Body", item.Body ?? string.Empty),
                new XElement("Culture", item.Culture ?? string.Empty),
                item.Categories.Select(c => new XElement("Category", c)));
            if (item is Appointment a)
            {
                e.Add(new XElement("Start", a.Start.ToString("o")),
                      new XElement("End", a.End.ToString("o")),
                      new XElement("Location", a.Location ?? string.Empty),
                      new XElement("IsAllDayEvent", a.IsAllDayEvent),
                      new XElement("LegacyFreeBusyStatus", a.LegacyFreeBusyStatus),
                      new XElement("IsReminderSet", a.IsReminderSet),
                      new XElement("ReminderMinutesBeforeStart", a.ReminderMinutesBeforeStart),
                      new XElement("ReminderDueBy", a.ReminderDueBy.ToString("o")));
            }
            return e;
        }

        private static Appointment FromXml(ExchangeService service, string mailbox, WellKnownFolderName folder, XElement e)
        {
            DateTime Date(string name) => DateTime.Parse((string)e.Element(name), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
            var a = new Appointment(service)
            {
                Id = new ItemId((string)e.Attribute("Id")),
                Mailbox = mailbox,
                Folder = folder,
                ItemClass = (string)e.Element("ItemClass"),
                Subject = (string)e.Element("Subject"),
                Body = (string)e.Element("Body"),
                Culture = (string)e.Element("Culture"),
                Start = Date("Start"),
                End = Date("End"),
                Location = (string)e.Element("Location"),
                IsAllDayEvent = (bool)e.Element("IsAllDayEvent"),
                LegacyFreeBusyStatus = (LegacyFreeBusyStatus)Enum.Parse(typeof(LegacyFreeBusyStatus), (string)e.Element("LegacyFreeBusyStatus")),
                IsReminderSet = (bool)e.Element("IsReminderSet"),
                ReminderMinutesBeforeStart = (int)e.Element("ReminderMinutesBeforeStart"),
                ReminderDueBy = Date("ReminderDueBy"),
            };
            foreach (XElement c in e.Elements("Category")) a.Categories.Add(c.Value);
            return a;
        }
    }
}
