namespace ralrero.data.DTOs.SettingsDTO.CameraApiAddressSetting
{
    public class CameraApiAddressSettingsDTO
    {

    }
}
