using AutoMapper;
using ralrero.client.Models.Settings;
using Vissonic.CameraLibraryOnvif.Models;

namespace ralrero.cammanager.Mappings
{
    /// <summary>
    /// Dane kamery z systemu zewnętrznego -> parametry połączenia biblioteki ONVIF (pola o tych samych nazwach)
    /// </summary>
    public class CameraMappingProfile : Profile
    {
        public CameraMappingProfile()
        {
            CreateMap<CameraItemDTO, VisCameraParametrize>();
        }
    }
}
