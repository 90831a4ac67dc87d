// Stand-in for the vMix library: instead of calling the vMix program, the overlay it is told to show
// is kept in CurrentOverlay.
using vMix.Library.Interface;

namespace vMix.Library
{
    public class vMixLibraryOverlay : IvMixLibraryOverlay
    {
        public int? CurrentOverlay { get; private set; }

        public Task<bool> SetCurrentOverlay(int overlay)
        {
            CurrentOverlay = overlay;
            return Task.FromResult(true);
        }
    }
}
