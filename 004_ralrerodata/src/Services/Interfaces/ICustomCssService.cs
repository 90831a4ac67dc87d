/*
 * Declares creation and lookup of custom CSS entries for the calling user, including the newest
 * revision returned either as a DTO or as a styles string.
 */
using ralrero.data.DTOs.CustomCssDTO;
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.Services.Interfaces;

public interface ICustomCssService
{
    Task<CustomCssItemDTO> Create(CustomCssCreateDTO customCss, UserDTO currentUser);

    Task<IEnumerable<CustomCssItemDTO>> GetAll(UserDTO currentUser);

    Task<CustomCssItemDTO> Get(int id, UserDTO currentUser);

    Task<CustomCssItemDTO> GetNewestRevision(UserDTO currentUser);

    Task<string> GetNewestStylesRevision(UserDTO currentUser);
}
