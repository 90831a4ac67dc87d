// Stand-in for the Vissonic ONVIF camera library: one recorded command sent to one camera.
namespace Vissonic.CameraLibraryOnvif
{
    /// <param name="IpAddress">camera address the command went to</param>
    /// <param name="Port">camera port</param>
    /// <param name="Command">member called, e.g. MoveUp, CallPosition</param>
    /// <param name="Position">position number for CallPosition/SetPosition</param>
    public record VisCameraCall(string? IpAddress, string? Port, string Command, int? Position = null);
}
