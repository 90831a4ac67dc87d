/*
 * Exception type that only passes its message to the base Exception.
 */
namespace ralrero.client.Exceptions
{
    public class ralreRoMissingCredentialException : Exception
    {
        public ralreRoMissingCredentialException(string message) : base(message)
        {

        }
    }
}
