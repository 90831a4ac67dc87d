/*
 * Declares creation and validation of several token kinds: user, simple, SSO, ADFS, attachment,
 * public, long-term public and MWC. The validators return either the payload directly, a nullable
 * DTO, or a Tuple with a bool first and the payload second.
 */
using ralrero.data.DTOs.AdfsDTO;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PublicDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.DTOs.ToolsDTO;
using ralrero.data.Models;

namespace ralrero.data.Services.Interfaces
{
    public interface ITokenService
    {
        /// <summary>
        /// The integration flag has a matching parameter on ValidateSimpleToken.
        /// </summary>
        string CreateSimpleToken(int kid, int rid, int uid, int lid, DateTime expirationDate, bool integration);

       /// <summary>
       /// This returns the token string paired with a DateTime.
       /// </summary>
       Tuple<string, DateTime> CreateToken(UserDTO user);

        UserDTO ValidateToken(string token);
        Tuple<bool, UserDTO> ValidateSimpleToken(string token, bool integration);

        Tuple<bool, UserLoginIntegrationSsoDTO> ValidateSSOToken(string token);

        string CreateSSOToken(int uid, int lid, string code, int sessionId, DateTime expirationDate);

        Tuple<bool, AuthOrganizationDTO> ValidateADFSToken(string token);
        string CreateADFSToken(int rid, int kid, DateTime expirationDate);
        string CreateAttachmentSSOToken(int sessionId, int pointId, int attachmentId);
        string ValidateSerializeTokenAdfsLogin(string token);
        string CreateSerializeTokenAdfsLogin(string user);
        AttachmentLiveDTO? ParseAttachmentSSOToken(string token);
        PublicTokenDTO? ParsePublicSSOToken(string token);
        string CreatePublicSSOToken(int sessionId, int pointId, int elemId);
        string CreateLongTermPublicSSOToken(int sessionId);
        string ParsePublicLongTermSSOToken(string token);
        /// <summary>
        /// Unlike the other members, this takes the Uzytkownicy and Ludzie model entities plus a
        /// request DTO.
        /// </summary>
        string CreateMWCSSOToken(Uzytkownicy user, Ludzie person, MwcSsoTokenRequestDTO request);
        MWCInternalSsoTokenDTO? ParseMWCSSOToken(string token);
    }
}
