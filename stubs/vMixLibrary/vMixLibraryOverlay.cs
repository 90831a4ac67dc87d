// Stand-in for the vMix library: instead of calling the vMix program, each overlay it is told to show
// is recorded in Overlays; CurrentOverlay is the last one.
using System.Collections.Concurrent;
using vMix.Library.Interface;

namespace vMix.Library
{
    public class vMixLibraryOverlay : IvMixLibraryOverlay
    {
        private readonly ConcurrentQueue<int> _overlays = new();

        /// <summary>
        /// Overlays set so far, oldest first.
        /// </summary>
        public IReadOnlyList<int> Overlays => _overlays.ToArray();

        public int? CurrentOverlay => _overlays.IsEmpty ? null : _overlays.Last();

        public Task<bool> SetCurrentOverlay(int overlay)
        {
            _overlays.Enqueue(overlay);
            return Task.FromResult(true);
        }
    }
}
