// Stand-in for the Exchange Web Services managed API (Microsoft.Exchange.WebServices.Data): the
// per-item responses to batch requests (CreateItems, DeleteItems).
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Exchange.WebServices.Data
{
    public class ServiceResponse
    {
        internal ServiceResponse() { Result = ServiceResult.Success; ErrorCode = ServiceError.NoError; }

        internal ServiceResponse(ServiceError errorCode, string errorMessage)
        {
            Result = ServiceResult.Error;
            ErrorCode = errorCode;
            ErrorMessage = errorMessage;
        }

        public ServiceResult Result { get; }
        public ServiceError ErrorCode { get; }
        public string ErrorMessage { get; }
    }

    public sealed class ServiceResponseCollection<TResponse> : IEnumerable<TResponse> where TResponse : ServiceResponse
    {
        private readonly List<TResponse> responses = new List<TResponse>();

        internal void Add(TResponse response) { responses.Add(response); }

        public int Count => responses.Count;
        public TResponse this[int index] => responses[index];

        /// <summary>Error if any response failed, Warning if any warned, otherwise Success.</summary>
        public ServiceResult OverallResult =>
            responses.Any(r => r.Result == ServiceResult.Error) ? ServiceResult.Error
            : responses.Any(r => r.Result == ServiceResult.Warning) ? ServiceResult.Warning : ServiceResult.Success;

        public IEnumerator<TResponse> GetEnumerator() => responses.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => responses.GetEnumerator();
    }
}
