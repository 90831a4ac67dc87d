// Stand-in for Vissonic.CameraLibraryOnvif.Models.VisCameraParametrize: the connection data of one camera.
namespace Vissonic.CameraLibraryOnvif.Models
{
    public class VisCameraParametrize
    {
        public string? IpAddress { get; set; }
        public string? Port { get; set; }
        public string? Username { get; set; }
        public string? Password { get; set; }
        public string? Mediaprofile { get; set; }
        public string? Timeout { get; set; }
    }
}
