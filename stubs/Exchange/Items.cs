// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data): the
// items of a mailbox (Item, Appointment), their ids and category lists, and the folders they are
// found in (Folder, ContactsFolder).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public class ItemId
    {
        public ItemId(string uniqueId) { UniqueId = uniqueId; }

        public string UniqueId { get; }

        public override bool Equals(object obj) => obj is ItemId other && other.UniqueId == UniqueId;
        public override int GetHashCode() => UniqueId == null ? 0 : UniqueId.GetHashCode();
        public override string ToString() => UniqueId;
    }

    public class StringList : IEnumerable<string>
    {
        private readonly List<string> items = new List<string>();

        public int Count => items.Count;
        public string this[int index] => items[index];
        public void Add(string s) { items.Add(s); }
        public IEnumerator<string> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();
        public override string ToString() => string.Join(", ", items);
    }

    public class Item
    {
        protected Item(ExchangeService service) { Service = service; }

        internal ExchangeService Service { get; }
        internal string Mailbox { get; set; }
        internal WellKnownFolderName Folder { get; set; }

        public ItemId Id { get; internal set; }
        public string ItemClass { get; set; }
        public string Subject { get; set; }
        public string Body { get; set; }
        public string Culture { get; set; }
        public StringList Categories { get; set; } = new StringList();

        /// <summary>Removes the item from the mailbox it was found in.</summary>
        public void Delete(DeleteMode deleteMode)
        {
            if (Id == null) throw new InvalidOperationException("This operation can't be performed because this service object doesn't have an Id.");
            if (!MailboxStore.Delete(Mailbox, Id, deleteMode)) throw new ServiceResponseException(ServiceError.ErrorItemNotFound, MailboxStore.NotFoundMessage);
        }
    }

    public class Appointment : Item
    {
        public Appointment(ExchangeService service) : base(service) { ItemClass = "IPM.Appointment"; }

        public DateTime Start { get; set; }
        public DateTime End { get; set; }
        public string Location { get; set; }
        public bool IsAllDayEvent { get; set; }
        public LegacyFreeBusyStatus LegacyFreeBusyStatus { get; set; } = LegacyFreeBusyStatus.Busy;
        public bool IsReminderSet { get; set; }
        public int ReminderMinutesBeforeStart { get; set; }
        public DateTime ReminderDueBy { get; set; }

        /// <summary>
        /// Stores a new appointment in the calendar of the mailbox the service is acting for, or
        /// writes back the changes of one found earlier.
        /// </summary>
        public void Save(SendInvitationsMode sendInvitationsMode)
        {
            // An item that already has an id is written back here. The real Item.Save throws
            // InvalidOperationException for such an item and wants Update instead. The invitation
            // mode is ignored.
            string mailbox = Id == null ? Service.MailboxForRequest() : Mailbox;
            MailboxStore.Add(mailbox, Id == null ? WellKnownFolderName.Calendar : Folder, new Item[] { this });
        }
    }

    public class Folder
    {
        protected Folder(ExchangeService service, string mailbox, WellKnownFolderName name)
        {
            Service = service;
            Mailbox = mailbox;
            Name = name;
        }

        internal ExchangeService Service { get; }
        internal string Mailbox { get; }
        internal WellKnownFolderName Name { get; }

        /// <summary>Binds to a folder of the mailbox the service is acting for.</summary>
        public static Folder Bind(ExchangeService service, WellKnownFolderName name) => new Folder(service, service.MailboxForRequest(), name);

        public FindItemsResults<Item> FindItems(SearchFilter searchFilter, ItemView view) => Service.FindItemsIn(Mailbox, Name, searchFilter, view);
    }

    public class ContactsFolder : Folder
    {
        private ContactsFolder(ExchangeService service, string mailbox) : base(service, mailbox, WellKnownFolderName.Contacts) { }

        /// <summary>
        /// The folder name is ignored and the mailbox's Contacts folder is always bound. The real
        /// ContactsFolder.Bind binds the named folder and fails when it is not a contacts folder.
        /// </summary>
        public static new ContactsFolder Bind(ExchangeService service, WellKnownFolderName name) => new ContactsFolder(service, service.MailboxForRequest());
    }
}
