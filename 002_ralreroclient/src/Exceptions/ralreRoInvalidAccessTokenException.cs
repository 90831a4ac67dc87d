/*
 * Exception type that only passes its message to the base Exception.
 */
namespace ralrero.client.Exceptions
{
    public class ralreRoInvalidAccessTokenException : Exception
    {
        public ralreRoInvalidAccessTokenException(string message) : base(message)
        {

        }
    }
}
