// Stand-in for the Vissonic ONVIF camera library: instead of talking ONVIF to a device, every command
// is recorded, with the camera it was meant for, in Calls.
using System.Collections.Concurrent;
using Vissonic.CameraLibraryOnvif.Components;
using Vissonic.CameraLibraryOnvif.Interface;
using Vissonic.CameraLibraryOnvif.Models;

namespace Vissonic.CameraLibraryOnvif
{
    public class VissonicCameraOnvif : IVissonicCameraOnvif
    {
        private readonly ConcurrentQueue<VisCameraCall> _calls = new();

        /// <summary>
        /// Commands received so far, oldest first.
        /// </summary>
        public IReadOnlyList<VisCameraCall> Calls => _calls.ToArray();

        public T? CreateComponnet<T>(VisCameraParametrize parameters) where T : class, IAsyncDisposable
        {
            if (typeof(T) != typeof(VisPTZComponent))
                return null;
            return new VisPTZComponent(parameters, _calls.Enqueue) as T;
        }
    }
}
