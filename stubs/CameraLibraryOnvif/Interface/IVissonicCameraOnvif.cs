// Stand-in for Vissonic.CameraLibraryOnvif.Interface.IVissonicCameraOnvif.
using Vissonic.CameraLibraryOnvif.Models;

namespace Vissonic.CameraLibraryOnvif.Interface
{
    public interface IVissonicCameraOnvif
    {
        /// <summary>
        /// Creates a component of type T bound to the given camera; null when the library has no such component.
        /// </summary>
        T? CreateComponnet<T>(VisCameraParametrize parameters) where T : class, IAsyncDisposable;
    }
}
