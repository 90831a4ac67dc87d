/*
 * Exception that keeps, besides its message, a settable Request string that may be null.
 */
namespace ralrero.client.Exceptions
{
    public class ralreRoNotFoundException : Exception
    {
        public string? Request { get; set; }
        public ralreRoNotFoundException(string message, string? request) : base(message) {
            Request = request;
        }
    }
}
