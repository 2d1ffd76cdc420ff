// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data): the
// errors the service raises. Errors found on this side (Autodiscover, version) are plain
// exceptions; errors the server returns are system exceptions, as ACal's handlers expect.
using System;

namespace Microsoft.Exchange.WebServices.Data
{
    public class ServiceLocalException : Exception
    {
        public ServiceLocalException(string message) : base(message) { }
    }

    public class AutodiscoverLocalException : ServiceLocalException
    {
        public AutodiscoverLocalException(string message) : base(message) { }
    }

    public class ServiceVersionException : ServiceLocalException
    {
        public ServiceVersionException(string message) : base(message) { }
    }

    public class ServiceRemoteException : SystemException
    {
        public ServiceRemoteException(string message) : base(message) { }
    }

    public class ServiceRequestException : ServiceRemoteException
    {
        public ServiceRequestException(string message) : base(message) { }
    }

    public class ServiceResponseException : ServiceRemoteException
    {
        public ServiceResponseException(ServiceError errorCode, string message) : base(message) { ErrorCode = errorCode; }

        public ServiceError ErrorCode { get; }
    }
}
