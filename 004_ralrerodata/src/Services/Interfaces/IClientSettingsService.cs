/*
 * Declares reading and saving of per-client settings: the whole ClientSettingsDTO, the voting
 * chart type, logo and footer images, the camera API address, the client type, integration auth
 * data, and the allowed voting IP.
 */
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SettingsDTO;
using ralrero.data.DTOs.SettingsDTO.ChartSetting;
using ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth;
using ralrero.data.DTOs.SettingsDTO.LogoSetting;

namespace ralrero.data.Services.Interfaces;

public interface IClientSettingsService
{
    #region TypyZglaszania

    Task<ClientSettingsDTO> GetClientSettings(int kid);

    Task<ClientSettingsDTO> SaveAllClientSetting(ClientSettingsDTO request, UserDTO u);

    #endregion

    #region WykresWGlosowaniach

    Task SaveVotingChartTypeSetting(ChartSettingDTO request, UserDTO u);

    #endregion

    #region Logo
    /// <summary>
    /// The Obsolete attribute makes every call to SaveLogoSetting raise a compiler warning; the
    /// image setters below are the other members that handle the logo.
    /// </summary>
    [Obsolete("Belrodor zmiana założeń")]
    Task SaveLogoSetting(LogoSettingDTO request, UserDTO u);

    Task SetLogoClientImage(ImageDTO imageDTO, UserDTO u);
    
    Task SetFooterClientImage(ImageDTO imageDTO, UserDTO u);

    Task<ImageDTO> GetLogoClientImage(UserDTO u);
    
    Task<ImageDTO> GetFooterClientImage(UserDTO u);

    /// <summary>
    /// Unlike the other image getters, this one takes an int kid instead of a UserDTO.
    /// </summary>
    Task<ImageDTO> GetLogoClientImageForPublic(int kid);

    Task DeleteLogoClientImage(UserDTO u);
    
    Task DeleteFooterClientImage(UserDTO u);

    #endregion

    /// <summary>
    /// The parameter type is written with a partial namespace path because no using directive
    /// imports its namespace; it resolves from the enclosing ralrero.data namespace.
    /// </summary>
    Task SaveCameraApiAddressSetting(DTOs.SettingsDTO.CameraApiAddressSetting.CameraApiAddressSettingsDTO caa, UserDTO u);

    Task<ClientTypeDTO> GetClientType(UserDTO currentUser);

    Task<IntegrationDataAuthDTO> GetIntegrationAuthData(UserDTO currentUser);

    /// <summary>
    /// The allowed IP travels as a plain string both when it is read here and when it is written by
    /// SetVotingAlloweIp.
    /// </summary>
    Task<string> GetVotingAlloweIp(UserDTO currentUser);

    Task SetVotingAlloweIp(UserDTO currentUser, string ip);
}
