/*
 * Exception that ralreRoRealTime.Disconnect throws when the hub connection is not Connected.
 */
namespace ralrero.client.Exceptions
{
    public class ralreRoRealTimeNotConnectedException : Exception
    {
        public ralreRoRealTimeNotConnectedException(string message) : base(message)
        {

        }
    }
}
