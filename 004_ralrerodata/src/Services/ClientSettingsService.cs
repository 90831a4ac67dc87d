/*
 * Reads and writes the settings of one cadence (Kid), its logo and footer images, and the
 * council's allowed voting IP. Public methods pass the current user's Kid and Rid into private
 * helpers. SaveSetting upserts a row keyed by Kid and setting name. SaveImage upserts a row keyed
 * by Kid and file type, and GetImage and DeleteImage read or remove those rows. Kid and Rid are
 * read from nullable fields with the null-forgiving operator, so a user without them throws
 * InvalidOperationException wherever the code casts them.
 */
using ralrero.common.Exceptions;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.GroupDTO;
using ralrero.data.DTOs.SettingsDTO;
using ralrero.data.DTOs.SettingsDTO.ChartSetting;
using ralrero.data.DTOs.SettingsDTO.IntegratinDataAuth;
using ralrero.data.DTOs.SettingsDTO.LogoSetting;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

/// <summary>
/// Settings of a client (cadence, Kid): name/value rows of KlienciUstawienia, the logo and
/// footer images of KlienciLogo (kept as data URLs, as the Word exports read them) and the
/// allowed voting IP of the council in RadyIp.
/// </summary>
public class ClientSettingsService : BaseService, IClientSettingsService
{
    /// <summary>
    /// Stored as the Name key in KlienciUstawienia; GetIntegrationAuthData reads the camera address
    /// back by this same key.
    /// </summary>
    public const string VotingChartTypeSetting = "VotingChartType";
    public const string CameraApiAddressSetting = "CameraApiAddress";

    private readonly ILogger<ClientSettingsService> _logger;

    public ClientSettingsService(
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        IExecutionTimeMeasure measure,
        ILogger<ClientSettingsService> logger) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
    }

    #region TypyZglaszania

    /// <summary>
    /// An unknown kid gives an empty Settings list, not an error.
    /// </summary>
    public async Task<ClientSettingsDTO> GetClientSettings(int kid)
    {
        var settings = await _ralreRoRepository.KlienciUstawienia.Where(item => item.Kid == kid).AsNoTracking().ToListAsync();

        return new ClientSettingsDTO
        {
            Settings = settings.Select(item => new ClientSettingItemDTO { Name = item.Name, Type = item.Type, Value = item.Value }).ToList()
        };
    }

    /// <summary>
    /// Items are upserted one by one by name, then all settings of the user's Kid are read again,
    /// so the response also holds settings that were not in the request.
    /// </summary>
    public async Task<ClientSettingsDTO> SaveAllClientSetting(ClientSettingsDTO request, UserDTO u)
    {
        foreach (var item in request.Settings)
        {
            await SaveSetting(u, item.Name, item.Type, item.Value);
        }

        return await GetClientSettings((int)u.Kid!);
    }

    #endregion

    #region WykresWGlosowaniach

    public async Task SaveVotingChartTypeSetting(ChartSettingDTO request, UserDTO u)
    {
        // Stores the enum's integer value as text under the type name "ChartTypes"; for example, a
        // member with value 2 is saved as "2".
        await SaveSetting(u, VotingChartTypeSetting, nameof(ChartTypes), ((int)request.ChartType).ToString());
    }

    #endregion

    #region Logo

    [Obsolete("Belrodor zmiana założeń")]
    public async Task SaveLogoSetting(LogoSettingDTO request, UserDTO u)
    {
        // Follows the same path as the logo and footer setters, but the caller picks the file
        // type.
        await SaveImage(u, request.FileType, request.Image);
    }

    public Task SetLogoClientImage(ImageDTO imageDTO, UserDTO u)
    {
        return SaveImage(u, FileType.Logo, imageDTO.Image);
    }

    public Task SetFooterClientImage(ImageDTO imageDTO, UserDTO u)
    {
        return SaveImage(u, FileType.Footer, imageDTO.Image);
    }

    public Task<ImageDTO> GetLogoClientImage(UserDTO u)
    {
        return GetImage((int)u.Kid!, FileType.Logo);
    }

    public Task<ImageDTO> GetFooterClientImage(UserDTO u)
    {
        return GetImage((int)u.Kid!, FileType.Footer);
    }

    /// <summary>
    /// Takes the kid directly instead of reading it from a user, unlike the other getters.
    /// </summary>
    public Task<ImageDTO> GetLogoClientImageForPublic(int kid)
    {
        return GetImage(kid, FileType.Logo);
    }

    public Task DeleteLogoClientImage(UserDTO u)
    {
        // Removes every logo row of the user's Kid; when there is none, nothing happens.
        return DeleteImage(u, FileType.Logo);
    }

    public Task DeleteFooterClientImage(UserDTO u)
    {
        return DeleteImage(u, FileType.Footer);
    }

    #endregion

    public async Task SaveCameraApiAddressSetting(DTOs.SettingsDTO.CameraApiAddressSetting.CameraApiAddressSettingsDTO caa, UserDTO u)
    {
        await SaveSetting(u, CameraApiAddressSetting, "string", caa.Address);
    }

    public async Task<ClientTypeDTO> GetClientType(UserDTO currentUser)
    {
        // The council is found by the user's Rid; no match throws NotFoundException.
        var council = await _ralreRoRepository.RadyMiejskies.Where(item => item.Id == currentUser.Rid).AsNoTracking().FirstOrDefaultAsync();
        if (council == null)
        {
            throw new NotFoundException("Cannot find client with given data!");
        }

        return new ClientTypeDTO { Type = council.Klient, Name = council.Nazwa };
    }

    /// <summary>
    /// What the camera manager needs to reach this client: council, cadence, the cadence code
    /// and the camera API address.
    /// </summary>
    public async Task<IntegrationDataAuthDTO> GetIntegrationAuthData(UserDTO currentUser)
    {
        // The code must match both Rid and Kid; a missing row gives null, which becomes an empty
        // Token below.
        var code = await _ralreRoRepository.RadyKadencjes
            .Where(item => item.Rid == currentUser.Rid && item.Id == currentUser.Kid)
            .Select(item => item.Kod)
            .FirstOrDefaultAsync();

        var address = await _ralreRoRepository.KlienciUstawienia
            .Where(item => item.Kid == currentUser.Kid && item.Name == CameraApiAddressSetting)
            .Select(item => item.Value)
            .FirstOrDefaultAsync();

        // A null Rid or Kid is returned as 0 here instead of throwing.
        return new IntegrationDataAuthDTO
        {
            Rid = currentUser.Rid ?? 0,
            Kid = currentUser.Kid ?? 0,
            Token = code ?? string.Empty,
            CameraApiAddress = address ?? string.Empty
        };
    }

    public async Task<string> GetVotingAlloweIp(UserDTO currentUser)
    {
        // Takes the first row of the council; with no row the result is an empty string.
        return await _ralreRoRepository.RadyIp.Where(item => item.Rid == currentUser.Rid).Select(item => item.Ip).FirstOrDefaultAsync() ?? string.Empty;
    }

    public async Task SetVotingAlloweIp(UserDTO currentUser, string ip)
    {
        // Inserts a row when the council has none, otherwise overwrites Ip on the existing row.
        var row = await _ralreRoRepository.RadyIp.FirstOrDefaultAsync(item => item.Rid == currentUser.Rid);
        if (row == null)
        {
            await _ralreRoRepository.RadyIp.AddAsync(new RadyIp { Rid = (int)currentUser.Rid!, Ip = ip });
        }
        else
        {
            row.Ip = ip;
            await _ralreRoRepository.RadyIp.UpdateAsync(row);
        }
    }

    private async Task SaveSetting(UserDTO u, string name, string type, string? value)
    {
        // An update replaces both type and value; Rid is written only when a new row is inserted.
        var row = await _ralreRoRepository.KlienciUstawienia.FirstOrDefaultAsync(item => item.Kid == u.Kid && item.Name == name);
        if (row == null)
        {
            await _ralreRoRepository.KlienciUstawienia.AddAsync(new KlienciUstawienia { Kid = (int)u.Kid!, Rid = (int)u.Rid!, Name = name, Type = type, Value = value });
        }
        else
        {
            row.Type = type;
            row.Value = value;
            await _ralreRoRepository.KlienciUstawienia.UpdateAsync(row);
        }
    }

    private async Task SaveImage(UserDTO u, FileType type, string? image)
    {
        // A null or empty image is rejected with InvalidDataException before any database access.
        if (string.IsNullOrEmpty(image))
        {
            throw new InvalidDataException("Image should not be empty");
        }

        var row = await _ralreRoRepository.KlienciLogo.FirstOrDefaultAsync(item => item.Kid == u.Kid && item.Type == (int)type);
        if (row == null)
        {
            // Time is set to the save time on both insert and update.
            await _ralreRoRepository.KlienciLogo.AddAsync(new KlienciLogo { Kid = (int)u.Kid!, Rid = (int)u.Rid!, Type = (int)type, Path = image, Time = DateTime.Now });
        }
        else
        {
            row.Path = image;
            row.Time = DateTime.Now;
            await _ralreRoRepository.KlienciLogo.UpdateAsync(row);
        }
    }

    private async Task<ImageDTO> GetImage(int kid, FileType type)
    {
        // When there is no row, the result is an ImageDTO with a null Image rather than an error.
        var image = await _ralreRoRepository.KlienciLogo.Where(item => item.Kid == kid && item.Type == (int)type).Select(item => item.Path).FirstOrDefaultAsync();
        return new ImageDTO { Image = image };
    }

    private async Task DeleteImage(UserDTO u, FileType type)
    {
        // Every matching row is loaded, so duplicate rows for the same Kid and type are all
        // removed together.
        var rows = await _ralreRoRepository.KlienciLogo.Where(item => item.Kid == u.Kid && item.Type == (int)type).ToListAsync();
        if (rows.Any())
        {
            await _ralreRoRepository.KlienciLogo.DeleteRangeAsync(rows);
        }
    }
}
