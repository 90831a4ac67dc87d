using ralrero.common.Services.Interfaces;
using System.Diagnostics;

namespace ralrero.common.Services
{
    /// <summary>
    /// Measures the time between Start and Stop; ToString gives it in milliseconds.
    /// </summary>
    public class ExecutionTimeMeasure : IExecutionTimeMeasure
    {
        private readonly Stopwatch _stopwatch = new Stopwatch();

        public void Start()
        {
            _stopwatch.Restart();
        }

        public void Stop()
        {
            _stopwatch.Stop();
        }

        public override string ToString()
        {
            return $"{_stopwatch.ElapsedMilliseconds} ms";
        }
    }
}
