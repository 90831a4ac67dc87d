namespace ralrero.cammanager.Hubs.Interfaces
{
    /// <summary>
    /// Zdarzenia wysyłane przez hub do klientów
    /// </summary>
    public interface ICamManagerSenderHub
    {
        Task ErrorOccur(string message);
    }
}
