/*
 * Carries the full raw command text that the client could not match to any known keyword.
 */
namespace ralreRo.WebSocketClient.Events.Args
{
    public class UnknownCommandArgs
    {
        public UnknownCommandArgs(string commnad)
        {
            Commnad = commnad;
        }

        public string Commnad { get; private set; } = string.Empty;
    }
}
