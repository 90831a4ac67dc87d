/*
 * Defines an exception that carries the available and required SMS credit counts as longs. Each of
 * its three constructors sets both counts, then passes nothing, a message, or a message and an
 * inner exception to Exception.
 */
namespace ralrero.common.Exceptions
{
    public class InsufficientSMSCreditsException : Exception
    {
        /// <summary>
        /// Both counts are get-only, so they are fixed once the exception is built.
        /// </summary>
        public long AvailableCredits { get; }
        public long RequiredCredits { get; }
        public InsufficientSMSCreditsException(long availableCredits, long requiredCredits) : base()
        {
            AvailableCredits = availableCredits;
            RequiredCredits = requiredCredits;
        }
        public InsufficientSMSCreditsException(long availableCredits, long requiredCredits, string message) : base(message)
        {
            AvailableCredits = availableCredits;
            RequiredCredits = requiredCredits;
        }

        public InsufficientSMSCreditsException(long availableCredits, long requiredCredits, string message, Exception innerException) : base(message, innerException)
        {
            AvailableCredits = availableCredits;
            RequiredCredits = requiredCredits;
        }
    }
}
