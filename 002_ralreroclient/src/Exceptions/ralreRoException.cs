/*
 * Exception that carries, besides its message, the request URI and request body, an HTTP status
 * code and a ResourceOperationType. All of these are set once by the constructor and are read-only
 * afterwards.
 */
using ralrero.client.Enums;
using System.Net;
using System.Text.Json.Serialization;

namespace ralrero.client.Exceptions
{
    public class ralreRoException : Exception
    {
        public string? RequestUri { get; }
        public string? RequestData { get; }
        public HttpStatusCode StatusCode { get; }
        public ResourceOperationType OperationType { get; }

        /// <summary>
        /// The message goes to the base Exception; the other values are stored as passed, nulls
        /// included.
        /// </summary>
        public ralreRoException(string? message, string? requestUri, string? requestData, HttpStatusCode statusCode, ResourceOperationType operationType) : base(message)
        {
            RequestUri = requestUri;
            RequestData = requestData;
            this.StatusCode = statusCode;
            this.OperationType = operationType;
        }
    }
}
