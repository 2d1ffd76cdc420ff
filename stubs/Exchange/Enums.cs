// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data): the
// enumerations that ACal passes to the service.
namespace Microsoft.Exchange.WebServices.Data
{
    public enum ExchangeVersion { Exchange2007_SP1, Exchange2010, Exchange2010_SP1, Exchange2010_SP2, Exchange2013 }
    public enum ConnectingIdType { PrincipalName, SID, SmtpAddress }
    public enum WellKnownFolderName { Calendar, Contacts, DeletedItems, Inbox }
    public enum LegacyFreeBusyStatus { Free, Tentative, Busy, OOF, NoData }
    public enum SendInvitationsMode { SendToNone, SendOnlyToAll, SendToAllAndSaveCopy }
    public enum SendCancellationsMode { SendToNone, SendOnlyToAll, SendToAllAndSaveCopy }
    public enum MessageDisposition { SaveOnly, SendOnly, SendAndSaveCopy }
    public enum DeleteMode { HardDelete, SoftDelete, MoveToDeletedItems }
    public enum AffectedTaskOccurrence { AllOccurrences, SpecifiedOccurrenceOnly }
    public enum BasePropertySet { IdOnly, FirstClassProperties }
    public enum LogicalOperator { And, Or }
    public enum ServiceResult { Success, Warning, Error }
    public enum ServiceError { NoError, ErrorItemNotFound, ErrorNonExistentMailbox, ErrorInvalidOperation }
    public enum UserConfigurationProperties { Id, Dictionary, XmlData, BinaryData, All }

    /// <summary>Asked whether a redirection met during Autodiscover may be followed.</summary>
    public delegate bool AutodiscoverRedirectionUrlValidationCallback(string redirectionUrl);

    /// <summary>Receives the service's request and response messages when tracing is on.</summary>
    public interface ITraceListener
    {
        void Trace(string traceType, string traceMessage);
    }
}
