/*
 * Authenticates requests that carry an integration token. It validates the token through
 * ITokenService in integration mode and turns the user it yields into a principal with uid, kid,
 * rid and lid claims. CurrentUser rebuilds a UserDTO from those claims for the data services. A
 * request with no token gets no result, so other schemes or anonymous endpoints can still apply; a
 * token that fails validation fails authentication.
 */
using System.Security.Claims;
using System.Text.Encodings.Web;
using Microsoft.AspNetCore.Authentication;
using Microsoft.Extensions.Options;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.host
{
    /// <summary>
    /// Token integracji (TokenService.CreateSimpleToken z integration = true) z nagłówka
    /// Authorization: Bearer, a w połączeniu z hubem z parametru access_token.
    /// </summary>
    public class IntegrationAuthenticationHandler : AuthenticationHandler<AuthenticationSchemeOptions>
    {
        /// <summary>
        /// The scheme name, used both for the identity and for the ticket.
        /// </summary>
        public const string SchemeName = "Integration";

        private readonly ITokenService _tokenService;

        public IntegrationAuthenticationHandler(IOptionsMonitor<AuthenticationSchemeOptions> options, ILoggerFactory logger, UrlEncoder encoder, ITokenService tokenService)
            : base(options, logger, encoder)
        {
            _tokenService = tokenService;
        }

        protected override Task<AuthenticateResult> HandleAuthenticateAsync()
        {
            var header = Request.Headers.Authorization.ToString();
            // The header wins when it begins with "Bearer " in any letter case; otherwise the
            // access_token query value is used, even when the header carries another scheme.
            // "bearer abc" gives "abc".
            var token = header.StartsWith("Bearer ", StringComparison.OrdinalIgnoreCase) ? header["Bearer ".Length..] : Request.Query["access_token"].ToString();
            if (string.IsNullOrEmpty(token))
            {
                // NoResult rather than Fail, so a request without a token is not rejected by this
                // handler.
                return Task.FromResult(AuthenticateResult.NoResult());
            }

            var (valid, user) = _tokenService.ValidateSimpleToken(token, true);
            if (!valid)
            {
                return Task.FromResult(AuthenticateResult.Fail("Nieprawidłowy token integracji"));
            }

            // CurrentUser reads back exactly these four claim names, so the two must stay in step.
            var identity = new ClaimsIdentity(
            [
                new Claim("uid", user.Id.ToString()),
                new Claim("kid", user.Kid.ToString()!),
                new Claim("rid", user.Rid.ToString()!),
                new Claim("lid", user.Lid.ToString()!)
            ], SchemeName);
            return Task.FromResult(AuthenticateResult.Success(new AuthenticationTicket(new ClaimsPrincipal(identity), SchemeName)));
        }

        /// <summary>Użytkownik integracji z tokenu, dla serwisów ralrero.data.</summary>
        public static UserDTO CurrentUser(ClaimsPrincipal principal)
        {
            // Expects a principal built by this handler: a missing claim hands null to int.Parse,
            // which throws.
            return new UserDTO
            {
                Id = int.Parse(principal.FindFirstValue("uid")!),
                Kid = int.Parse(principal.FindFirstValue("kid")!),
                Rid = int.Parse(principal.FindFirstValue("rid")!),
                Lid = int.Parse(principal.FindFirstValue("lid")!)
            };
        }
    }
}
