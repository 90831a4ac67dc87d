namespace ralrero.common.Exceptions
{
    /// <summary>
    /// Thrown when a sign-in or a token is refused.
    /// </summary>
    public class UnauthorizeException : Exception
    {
        public UnauthorizeException()
            : base()
        { }

        public UnauthorizeException(string message)
            : base(message)
        { }
    }
}
