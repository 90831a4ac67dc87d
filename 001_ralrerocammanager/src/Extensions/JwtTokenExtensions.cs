/*
 * Builds the cam manager's own HMAC-SHA256 signed JWT from the Jwt configuration section and
 * returns it with its UTC expiry time.
 */
using Microsoft.IdentityModel.Tokens;
using System.IdentityModel.Tokens.Jwt;
using System.Text;

namespace ralrero.cammanager.Extensions
{
    public static class JwtTokenExtensions
    {
        /// <summary>
        /// Token dostępu do menedżera kamer, podpisany kluczem Jwt:Key i sprawdzany przez ConfigureJwt
        /// (Jwt:Issuer jest wystawcą i odbiorcą); ważny Jwt:ExpirationMinutes minut
        /// </summary>
        public static (string Token, DateTime ExpirationDate) CreateJwtToken(this IConfiguration configuration)
        {
            // A missing issuer or key throws ArgumentNullException, with the Polish text passed as
            // the parameter name.
            var issuer = configuration["Jwt:Issuer"] ?? throw new ArgumentNullException("Issuer JWT nie sprecyzowano");
            var key = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(configuration["Jwt:Key"] ?? throw new ArgumentNullException("Klucz JWT nie sprecyzowano")));
            // GetValue<int> yields 0 when Jwt:ExpirationMinutes is absent, so the token expires at
            // issue time; 60 gives UtcNow plus one hour.
            var expirationDate = DateTime.UtcNow.AddMinutes(configuration.GetValue<int>("Jwt:ExpirationMinutes"));

            // The issuer doubles as the audience, and no claims are added.
            var token = new JwtSecurityToken(issuer, issuer,
                expires: expirationDate,
                signingCredentials: new SigningCredentials(key, SecurityAlgorithms.HmacSha256));

            return (new JwtSecurityTokenHandler().WriteToken(token), expirationDate);
        }
    }
}
