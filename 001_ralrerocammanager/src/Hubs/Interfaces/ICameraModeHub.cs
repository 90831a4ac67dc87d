namespace ralrero.cammanager.Hubs.Interfaces
{
    /// <summary>
    /// Przełączanie trybu sterowania kamerami
    /// </summary>
    public interface ICameraModeHub
    {
        Task SetAutomaticMode();
        Task SetManualMode();
    }
}
