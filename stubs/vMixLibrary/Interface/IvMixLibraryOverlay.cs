// Stand-in for vMix.Library.Interface.IvMixLibraryOverlay.
namespace vMix.Library.Interface
{
    public interface IvMixLibraryOverlay
    {
        /// <summary>
        /// Shows the given overlay in vMix; true when it was accepted.
        /// </summary>
        Task<bool> SetCurrentOverlay(int overlay);
    }
}
