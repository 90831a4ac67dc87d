/*
 * Defines an exception that can record which field was missing and the request data that was
 * looked up, both held as strings. The plain Exception-style constructors leave both properties
 * empty. The string overloads store the values as given, and the int overloads store the request
 * data as its decimal text.
 */
namespace ralrero.common.Exceptions
{
    public class NotFoundException : Exception
    {
        /// <summary>
        /// Both properties are settable and default to empty, so a caller can fill them after
        /// construction or leave them blank.
        /// </summary>
        public string MissingField { get; set; } = string.Empty;
        public string RequestData { get; set; } = string.Empty;
        public NotFoundException()
            : base()
        { }

        public NotFoundException(string message)
            : base(message)
        { }

        public NotFoundException(string message, Exception inner)
            : base(message, inner)
        { }

        /// <summary>
        /// These overloads pass no message, so the base Exception default message is used.
        /// </summary>
        public NotFoundException(string missingFiled, string requestData)
        {
            MissingField = missingFiled;
            RequestData = requestData;
        }

        public NotFoundException(string missingFiled, string requestData, string message)
            : base(message)
        {
            MissingField = missingFiled;
            RequestData = requestData;
        }

        public NotFoundException(string missingFiled, string requestData, string message, Exception inner)
            : base(message, inner)
        {
            MissingField = missingFiled;
            RequestData = requestData;
        }

        /// <summary>
        /// The int is turned into text before it is stored; for example, 42 is kept as "42".
        /// </summary>
        public NotFoundException(string missingFiled, int requestData)
        {
            MissingField = missingFiled;
            RequestData = Convert.ToString(requestData);
        }

        public NotFoundException(string missingFiled, int requestData, string message)
            : base(message)
        {
            MissingField = missingFiled;
            RequestData = Convert.ToString(requestData);
        }

        public NotFoundException(string missingFiled, int requestData, string message, Exception inner)
            : base(message, inner)
        {
            MissingField = missingFiled;
            RequestData = Convert.ToString(requestData);
        }
    }
}
