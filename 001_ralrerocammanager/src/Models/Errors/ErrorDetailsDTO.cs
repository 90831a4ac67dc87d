/*
 * Holds an error payload with a status code, message and details that are set only by the
 * constructor. ToString turns it into compact JSON for the response body.
 */
using Newtonsoft.Json;

namespace ralrero.cammanager.Models.Errors
{
    public class ErrorDetailsDTO
    {
        public int StatusCode { get; private set; }

        public string Message { get; private set; }

        public string Details { get; private set; }

        public ErrorDetailsDTO(int statusCode, string message, string details)
        {
            StatusCode = statusCode;
            Message = message;
            Details = details;
        }

        public override string ToString()
        {
            // Nulls are kept, e.g. {"StatusCode":400,"Message":"...","Details":null}.
            return JsonConvert.SerializeObject(this, Formatting.None);
        }
    }
}
