/*
 * Declares starting and stopping a time measurement and reporting it as text.
 */
namespace ralrero.common.Services.Interfaces
{
    public interface IExecutionTimeMeasure
    {
        void Start();
        void Stop();
        string ToString();
    }
}
