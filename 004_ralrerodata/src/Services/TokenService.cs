/*
 * Issues and checks signed JWTs of several kinds, each binding a few ids or strings to a session,
 * user or attachment. Every Create method passes its claims to Write, which drops null values and
 * stamps the kind. Every Validate or Parse method passes the token to Read, which checks
 * signature, issuer, audience and lifetime and then the kind. It then maps the claims back to a
 * DTO, using GetInt and Deserialize so missing claims do not throw. Key and issuer are fixed when
 * the service is built, while the lifetime setting is read again for each token.
 */
using ralrero.data.DTOs.AdfsDTO;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.PublicDTO;
using ralrero.data.DTOs.RegisterDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;
using Microsoft.Extensions.Configuration;
using Microsoft.IdentityModel.Tokens;
using Newtonsoft.Json;
using System.IdentityModel.Tokens.Jwt;
using System.Security.Claims;
using System.Text;

namespace ralrero.data.Services
{
    /// <summary>
    /// JWT tokens signed with HMAC-SHA256. The key and the issuer (also the audience) come from
    /// the settings Jwt:Key and Jwt:Issuer, as in the camera manager. Every token carries its kind
    /// in the "tt" claim, so a token of one kind is not accepted as another.
    /// </summary>
    public class TokenService : ITokenService
    {
        /// <summary>
        /// Read compares these values by exact string, so each kind must stay distinct from the
        /// others for tokens not to cross over.
        /// </summary>
        private const string KindClaim = "tt";
        private const string UserKind = "user";
        private const string SimpleKind = "simple";
        private const string IntegrationKind = "integration";
        private const string SsoKind = "sso";
        private const string AdfsKind = "adfs";
        private const string AdfsLoginKind = "adfs-login";
        private const string AttachmentKind = "attachment";
        private const string PublicKind = "public";
        private const string PublicLongTermKind = "public-long";
        private const string MwcKind = "mwc";

        /// <summary>
        /// Kept only to read TokenLifeTimeSec each time a token is created, so a changed setting
        /// affects new tokens.
        /// </summary>
        private readonly IConfiguration _configuration;
        private readonly SymmetricSecurityKey _key;
        private readonly string _issuer;

        public TokenService(IConfiguration configuration)
        {
            _configuration = configuration;
            // A missing setting throws from the constructor, so the service cannot be built
            // without an issuer.
            _issuer = configuration["Jwt:Issuer"] ?? throw new ArgumentNullException("Issuer JWT nie sprecyzowano");
            _key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(configuration["Jwt:Key"] ?? throw new ArgumentNullException("Klucz JWT nie sprecyzowano")));
        }

        /// <summary>
        /// The integration flag picks the kind, so a token made with integration true validates
        /// only through ValidateSimpleToken with integration true.
        /// </summary>
        public string CreateSimpleToken(int kid, int rid, int uid, int lid, DateTime expirationDate, bool integration)
        {
            return Write(integration ? IntegrationKind : SimpleKind, expirationDate,
                ("kid", kid.ToString()), ("rid", rid.ToString()), ("uid", uid.ToString()), ("lid", lid.ToString()));
        }

        public Tuple<string, DateTime> CreateToken(UserDTO user)
        {
            // GetValue returns 0 for a missing setting, which makes the token expire at creation
            // and, with zero clock skew, fail at once; 3600 would give one hour.
            var expirationDate = DateTime.UtcNow.AddSeconds(_configuration.GetValue<int>("TokenLifeTimeSec"));
            // Null Kid, Rid, Lid, Name, Ip or UserAgent claims are dropped by Write, so
            // ValidateToken reads them back as null or an empty string.
            var token = Write(UserKind, expirationDate,
                ("uid", user.Id.ToString()),
                ("kid", user.Kid?.ToString()),
                ("rid", user.Rid?.ToString()),
                ("lid", user.Lid?.ToString()),
                ("name", user.Name),
                ("modules", JsonConvert.SerializeObject(user.Modules)),
                ("privileges", JsonConvert.SerializeObject(user.Privileges)),
                ("adfs", (user.LoggedByAdfs ?? false).ToString()),
                ("ip", user.Ip),
                ("ua", user.UserAgent));

            return Tuple.Create(token, expirationDate);
        }

        /// <summary>
        /// Throws SecurityTokenException when the token is not a valid user token.
        /// </summary>
        public UserDTO ValidateToken(string token)
        {
            // Read hides the reason for failure behind null, so every rejection surfaces here as
            // the same exception.
            var (principal, validTo) = Read(token, UserKind) ?? throw new SecurityTokenException("Invalid token");

            return new UserDTO
            {
                Id = int.Parse(principal.FindFirst("uid")!.Value),
                Kid = GetInt(principal, "kid"),
                Rid = GetInt(principal, "rid"),
                Lid = GetInt(principal, "lid"),
                Name = principal.FindFirst("name")?.Value ?? string.Empty,
                Modules = Deserialize<ModuleDTO>(principal, "modules"),
                Privileges = Deserialize<PrivilegesDTO>(principal, "privileges"),
                LoggedByAdfs = bool.Parse(principal.FindFirst("adfs")?.Value ?? bool.FalseString),
                Ip = principal.FindFirst("ip")?.Value ?? string.Empty,
                UserAgent = principal.FindFirst("ua")?.Value ?? string.Empty,
                ValidTo = validTo
            };
        }

        public Tuple<bool, UserDTO> ValidateSimpleToken(string token, bool integration)
        {
            var read = Read(token, integration ? IntegrationKind : SimpleKind);
            if (read == null)
            {
                // Failure is reported through the flag; the DTO is empty, not null, so callers
                // must check the first item.
                return Tuple.Create(false, new UserDTO());
            }

            var (principal, validTo) = read.Value;
            return Tuple.Create(true, new UserDTO
            {
                Id = int.Parse(principal.FindFirst("uid")!.Value),
                Kid = GetInt(principal, "kid"),
                Rid = GetInt(principal, "rid"),
                Lid = GetInt(principal, "lid"),
                ValidTo = validTo
            });
        }

        public Tuple<bool, UserLoginIntegrationSsoDTO> ValidateSSOToken(string token)
        {
            var read = Read(token, SsoKind);
            if (read == null)
            {
                return Tuple.Create(false, new UserLoginIntegrationSsoDTO());
            }

            var principal = read.Value.principal;
            return Tuple.Create(true, new UserLoginIntegrationSsoDTO
            {
                Uid = GetInt(principal, "uid") ?? 0,
                Lid = GetInt(principal, "lid") ?? 0,
                Code = principal.FindFirst("code")?.Value ?? string.Empty,
                SessionId = GetInt(principal, "sid") ?? 0
            });
        }

        public string CreateSSOToken(int uid, int lid, string code, int sessionId, DateTime expirationDate)
        {
            return Write(SsoKind, expirationDate, ("uid", uid.ToString()), ("lid", lid.ToString()), ("code", code), ("sid", sessionId.ToString()));
        }

        public Tuple<bool, AuthOrganizationDTO> ValidateADFSToken(string token)
        {
            var read = Read(token, AdfsKind);
            if (read == null)
            {
                return Tuple.Create(false, new AuthOrganizationDTO());
            }

            var principal = read.Value.principal;
            return Tuple.Create(true, new AuthOrganizationDTO
            {
                Rid = GetInt(principal, "rid") ?? 0,
                Kid = GetInt(principal, "kid") ?? 0
            });
        }

        public string CreateADFSToken(int rid, int kid, DateTime expirationDate)
        {
            return Write(AdfsKind, expirationDate, ("rid", rid.ToString()), ("kid", kid.ToString()));
        }

        public string CreateAttachmentSSOToken(int sessionId, int pointId, int attachmentId)
        {
            return Write(AttachmentKind, DefaultExpiration(), ("sid", sessionId.ToString()), ("pid", pointId.ToString()), ("aid", attachmentId.ToString()));
        }

        /// <summary>
        /// Returns an empty string when the token is not valid.
        /// </summary>
        public string ValidateSerializeTokenAdfsLogin(string token)
        {
            // Any failure or a missing user claim gives an empty string, so callers cannot tell
            // the two apart.
            return Read(token, AdfsLoginKind)?.principal.FindFirst("user")?.Value ?? string.Empty;
        }

        public string CreateSerializeTokenAdfsLogin(string user)
        {
            return Write(AdfsLoginKind, DefaultExpiration(), ("user", user));
        }

        public AttachmentLiveDTO? ParseAttachmentSSOToken(string token)
        {
            var principal = Read(token, AttachmentKind)?.principal;
            if (principal == null)
            {
                return null;
            }

            return new AttachmentLiveDTO
            {
                SessionId = GetInt(principal, "sid") ?? 0,
                PointId = GetInt(principal, "pid") ?? 0,
                AttachmentId = GetInt(principal, "aid") ?? 0
            };
        }

        public PublicTokenDTO? ParsePublicSSOToken(string token)
        {
            var principal = Read(token, PublicKind)?.principal;
            if (principal == null)
            {
                return null;
            }

            return new PublicTokenDTO
            {
                SessionId = GetInt(principal, "sid") ?? 0,
                PointId = GetInt(principal, "pid") ?? 0,
                ElemId = GetInt(principal, "eid") ?? 0
            };
        }

        public string CreatePublicSSOToken(int sessionId, int pointId, int elemId)
        {
            return Write(PublicKind, DefaultExpiration(), ("sid", sessionId.ToString()), ("pid", pointId.ToString()), ("eid", elemId.ToString()));
        }

        /// <summary>
        /// A long-term token has no expiry.
        /// </summary>
        public string CreateLongTermPublicSSOToken(int sessionId)
        {
            // A null expiry writes no exp claim; Read turns off lifetime checks only for this
            // kind, so the token stays valid for as long as the key and issuer do not change.
            return Write(PublicLongTermKind, null, ("sid", sessionId.ToString()));
        }

        /// <summary>
        /// Returns the session id, or an empty string when the token is not valid.
        /// </summary>
        public string ParsePublicLongTermSSOToken(string token)
        {
            // The id comes back as the raw claim string, not parsed, so the caller decides how to
            // handle a non-numeric value.
            return Read(token, PublicLongTermKind)?.principal.FindFirst("sid")?.Value ?? string.Empty;
        }

        public string CreateMWCSSOToken(Uzytkownicy user, Ludzie person, MwcSsoTokenRequestDTO request)
        {
            // A null login or user token is dropped by Write, and ParseMWCSSOToken then returns an
            // empty string for it.
            return Write(MwcKind, DefaultExpiration(), ("login", user.Login), ("code", request.UserToken), ("lid", person.Id.ToString()));
        }

        public MWCInternalSsoTokenDTO? ParseMWCSSOToken(string token)
        {
            var principal = Read(token, MwcKind)?.principal;
            if (principal == null)
            {
                return null;
            }

            return new MWCInternalSsoTokenDTO
            {
                Login = principal.FindFirst("login")?.Value ?? string.Empty,
                UserToken = principal.FindFirst("code")?.Value ?? string.Empty,
                PersonId = GetInt(principal, "lid") ?? 0
            };
        }

        private DateTime DefaultExpiration()
        {
            // Same lifetime rule as CreateToken: the expiry is measured from now in UTC.
            return DateTime.UtcNow.AddSeconds(_configuration.GetValue<int>("TokenLifeTimeSec"));
        }

        private string Write(string kind, DateTime? expirationDate, params (string type, string? value)[] claims)
        {
            // Null values are filtered first because the Claim constructor rejects a null value;
            // the kind claim goes in after the caller's claims.
            var tokenClaims = claims
                .Where(claim => claim.value != null)
                .Select(claim => new Claim(claim.type, claim.value!))
                .Append(new Claim(KindClaim, kind));

            var token = new JwtSecurityToken(
                issuer: _issuer,
                audience: _issuer,
                claims: tokenClaims,
                notBefore: null,
                expires: expirationDate?.ToUniversalTime(),
                signingCredentials: new SigningCredentials(_key, SecurityAlgorithms.HmacSha256));

            return new JwtSecurityTokenHandler().WriteToken(token);
        }

        /// <summary>
        /// The claims of a valid token of the given kind, or null.
        /// </summary>
        private (ClaimsPrincipal principal, DateTime validTo)? Read(string token, string kind)
        {
            // Turning off inbound mapping keeps claim types under the short names Write used, so
            // FindFirst("uid") and the rest find them.
            var handler = new JwtSecurityTokenHandler { MapInboundClaims = false };
            var parameters = new TokenValidationParameters
            {
                ValidateIssuer = true,
                ValidateAudience = true,
                ValidateLifetime = kind != PublicLongTermKind,
                RequireExpirationTime = kind != PublicLongTermKind,
                ValidateIssuerSigningKey = true,
                ValidIssuer = _issuer,
                ValidAudience = _issuer,
                IssuerSigningKey = _key,
                ClockSkew = TimeSpan.Zero
            };

            try
            {
                var principal = handler.ValidateToken(token, parameters, out var validated);
                // A correctly signed token of another kind, or one with no kind claim, is rejected
                // here.
                if (principal.FindFirst(KindClaim)?.Value != kind)
                {
                    return null;
                }

                // For a long-term public token with no exp, ValidTo is DateTime.MinValue.
                return (principal, validated.ValidTo);
            }
            catch (Exception ex) when (ex is SecurityTokenException or ArgumentException)
            {
                // Only token and argument errors, including a null or malformed string, become
                // null; any other exception reaches the caller.
                return null;
            }
        }

        private static int? GetInt(ClaimsPrincipal principal, string type)
        {
            // A missing claim passes null to TryParse, which fails, so absent and non-numeric
            // claims both give null.
            return int.TryParse(principal.FindFirst(type)?.Value, out var value) ? value : null;
        }

        private static T? Deserialize<T>(ClaimsPrincipal principal, string type) where T : class
        {
            var value = principal.FindFirst(type)?.Value;
            // The text "null", which CreateToken writes for a null list, deserializes back to
            // null.
            return value == null ? null : JsonConvert.DeserializeObject<T>(value);
        }
    }
}
