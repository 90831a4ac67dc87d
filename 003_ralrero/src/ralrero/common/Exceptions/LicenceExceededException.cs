/*
 * Defines an exception that carries the available licence count as a get-only int. Its three
 * constructors set that count and pass nothing, a message, or a message and an inner exception to
 * Exception.
 */
namespace ralrero.common.Exceptions
{
    public class LicenceExceededException : Exception
    {
        public int AvailableLicence { get; }
        public LicenceExceededException(int availableLicence) : base()
        {
            AvailableLicence = availableLicence;
        }

        public LicenceExceededException(int availableLicence, string message) : base(message)
        {
            AvailableLicence = availableLicence;
        }
        public LicenceExceededException(int availableLicence, string message, Exception innerException) : base(message, innerException)
        {
            AvailableLicence = availableLicence;
        }
    }
}
