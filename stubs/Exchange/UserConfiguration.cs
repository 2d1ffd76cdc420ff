// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data):
// UserConfiguration, a named block of settings kept in a folder of the mailbox (for instance the
// calendar's category list). Its XML data is kept as a file in the mailbox store.
using System.IO;

namespace Microsoft.Exchange.WebServices.Data
{
    public class UserConfiguration
    {
        private readonly ExchangeService service;
        private string mailbox;
        private string name;
        private WellKnownFolderName folder;

        public UserConfiguration(ExchangeService service)
        {
            this.service = service;
            CheckVersion(service);
        }

        public byte[] XmlData { get; set; }

        public static UserConfiguration Bind(ExchangeService service, string name, WellKnownFolderName parentFolderName, UserConfigurationProperties properties)
        {
            CheckVersion(service);
            string mailbox = service.MailboxForRequest();
            string file = MailboxStore.ConfigurationFile(mailbox, name, parentFolderName);
            if (!File.Exists(file)) throw new ServiceResponseException(ServiceError.ErrorItemNotFound, MailboxStore.NotFoundMessage);
            return new UserConfiguration(service) { mailbox = mailbox, name = name, folder = parentFolderName, XmlData = File.ReadAllBytes(file) };
        }

        /// <summary>Creates the configuration in a folder of the mailbox the service is acting for.</summary>
        public void Save(string name, WellKnownFolderName parentFolderName)
        {
            mailbox = service.MailboxForRequest();
            string file = MailboxStore.ConfigurationFile(mailbox, name, parentFolderName);
            if (File.Exists(file)) throw new ServiceResponseException(ServiceError.ErrorInvalidOperation, "An object with this name already exists.");
            this.name = name;
            folder = parentFolderName;
            File.WriteAllBytes(file, XmlData ?? new byte[0]);
        }

        public void Update()
        {
            MailboxStore.CheckMailbox(mailbox);
            File.WriteAllBytes(MailboxStore.ConfigurationFile(mailbox, name, folder), XmlData ?? new byte[0]);
        }

        private static void CheckVersion(ExchangeService service)
        {
            if (service.RequestedServerVersion < ExchangeVersion.Exchange2010)
            {
                throw new ServiceVersionException("The service request GetUserConfiguration is only valid for Exchange version Exchange2010 or later.");
            }
        }
    }
}
