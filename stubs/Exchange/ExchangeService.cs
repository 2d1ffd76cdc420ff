// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data):
// ExchangeService, the connection to the server. Requests are answered from the mailbox store
// (MailboxStore) of the mailbox being impersonated, or else of the signed-in account. The server
// listens only at the EWS address that Autodiscover gives (setting ACAL_EXCHANGE_EWS_URL).
// Credentials are taken as given.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public abstract class ExchangeCredentials { }

    public class WebCredentials : ExchangeCredentials
    {
        public WebCredentials(string username, string password) : this(username, password, null) { }

        public WebCredentials(string username, string password, string domain)
        {
            User = username;
            Password = password;
            Domain = domain;
        }

        public string User { get; }
        public string Password { get; }
        public string Domain { get; }
    }

    public class OAuthCredentials : ExchangeCredentials
    {
        public OAuthCredentials(string token) { Token = token; }

        public string Token { get; }
    }

    public class ImpersonatedUserId
    {
        public ImpersonatedUserId(ConnectingIdType idType, string id)
        {
            IdType = idType;
            Id = id;
        }

        public ConnectingIdType IdType { get; set; }
        public string Id { get; set; }
    }

    public class ExchangeService
    {
        private string autodiscoveredAddress;

        public ExchangeService() : this(ExchangeVersion.Exchange2013) { }

        public ExchangeService(ExchangeVersion requestedServerVersion) { RequestedServerVersion = requestedServerVersion; }

        public ExchangeVersion RequestedServerVersion { get; }
        public Uri Url { get; set; }
        public ExchangeCredentials Credentials { get; set; }
        public ImpersonatedUserId ImpersonatedUserId { get; set; }

        /// <summary>
        /// Finds the EWS address for a mailbox. The answer comes from the setting; it is offered to
        /// the caller's callback as a redirection, and refused if the callback declines it.
        /// </summary>
        public void AutodiscoverUrl(string emailAddress, AutodiscoverRedirectionUrlValidationCallback validateRedirectionUrlCallback)
        {
            string url = MailboxStore.EwsUrl;
            if (!MailboxStore.MailboxExists(emailAddress)
                || (validateRedirectionUrlCallback != null && !validateRedirectionUrlCallback(url)))
            {
                throw new AutodiscoverLocalException("The Autodiscover service couldn't be located.");
            }
            autodiscoveredAddress = emailAddress;
            Url = new Uri(url);
        }

        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, ItemView view) => FindItems(parentFolderName, null, view);

        public FindItemsResults<Item> FindItems(WellKnownFolderName parentFolderName, SearchFilter searchFilter, ItemView view) =>
            FindItemsIn(MailboxForRequest(), parentFolderName, searchFilter, view);

        /// <summary>
        /// The message disposition and invitation mode are ignored, so nothing is sent to anyone;
        /// the real CreateItems sends meeting invitations as the SendInvitationsMode asks.
        /// </summary>
        public ServiceResponseCollection<ServiceResponse> CreateItems(IEnumerable<Item> items, WellKnownFolderName parentFolderName,
            MessageDisposition? messageDisposition, SendInvitationsMode? sendInvitationsMode)
        {
            string mailbox = MailboxForRequest(false);
            var responses = new ServiceResponseCollection<ServiceResponse>();
            List<Item> toAdd = items.ToList();
            if (MailboxStore.MailboxExists(mailbox))
            {
                MailboxStore.Add(mailbox, parentFolderName, toAdd);
                toAdd.ForEach(i => responses.Add(new ServiceResponse()));
            }
            else
            {
                toAdd.ForEach(i => responses.Add(new ServiceResponse(ServiceError.ErrorNonExistentMailbox, MailboxStore.NoMailboxMessage)));
            }
            return responses;
        }

        /// <summary>
        /// Cancellations are never sent and the task-occurrence choice is ignored, unlike the real
        /// DeleteItems, which mails cancellations to attendees when asked.
        /// </summary>
        public ServiceResponseCollection<ServiceResponse> DeleteItems(IEnumerable<ItemId> itemIds, DeleteMode deleteMode,
            SendCancellationsMode? sendCancellationsMode, AffectedTaskOccurrence? affectedTaskOccurrences)
        {
            string mailbox = MailboxForRequest();
            var responses = new ServiceResponseCollection<ServiceResponse>();
            foreach (ItemId id in itemIds)
            {
                responses.Add(MailboxStore.Delete(mailbox, id, deleteMode)
                    ? new ServiceResponse()
                    : new ServiceResponse(ServiceError.ErrorItemNotFound, MailboxStore.NotFoundMessage));
            }
            return responses;
        }

        internal FindItemsResults<Item> FindItemsIn(string mailbox, WellKnownFolderName folder, SearchFilter searchFilter, ItemView view)
        {
            List<Item> matching = MailboxStore.Load(this, mailbox, folder).Where(i => searchFilter == null || searchFilter.Matches(i)).ToList();
            // The view's PropertySet is ignored, so every stored property comes back filled, Body
            // included. The real FindItems cannot return Body, and reading a property it did not
            // load throws.
            return new FindItemsResults<Item>(matching.Count, view.Offset, matching.Skip(view.Offset).Take(view.PageSize));
        }

        /// <summary>
        /// The mailbox a request acts on: the impersonated one, else the signed-in account's. With
        /// checkMailbox, a request for a mailbox that does not exist fails as the server would.
        /// </summary>
        internal string MailboxForRequest(bool checkMailbox = true)
        {
            if (Url == null)
            {
                throw new ServiceLocalException("The Url property on the ExchangeService object must be set.");
            }
            if (!string.Equals(Url.ToString().TrimEnd('/'), MailboxStore.EwsUrl.TrimEnd('/'), StringComparison.OrdinalIgnoreCase))
            {
                throw new ServiceRequestException("The request failed. Unable to connect to the remote server");
            }
            string mailbox = ImpersonatedUserId?.Id;
            if (string.IsNullOrEmpty(mailbox) && Credentials is WebCredentials web && web.User != null && web.User.Contains("@"))
            {
                mailbox = web.User;
            }
            if (string.IsNullOrEmpty(mailbox)) mailbox = autodiscoveredAddress;
            if (checkMailbox) MailboxStore.CheckMailbox(mailbox);
            return mailbox;
        }
    }
}
