/*
 * Registers JWT bearer authentication under the "Bearer" scheme, checking issuer, audience,
 * lifetime and signature against configuration values. The options delegate runs when the scheme's
 * options are first built. A missing Jwt:Issuer or Jwt:Key therefore throws at that point, not
 * when ConfigureJwt is called. A message-received hook lets SignalR requests on the configured hub
 * path carry the token in the query string.
 */
using ralrero.cammanager.Hubs;
using Microsoft.AspNetCore.Authentication.JwtBearer;
using Microsoft.IdentityModel.Tokens;
using System.Text;

namespace ralrero.cammanager.Extensions
{
    public static class JwtConfiguration
    {
        public static IServiceCollection ConfigureJwt(this IServiceCollection services, IConfiguration configuration)
        {
            services.AddAuthentication("Bearer")
            .AddJwtBearer(options =>
            {
                options.TokenValidationParameters = new TokenValidationParameters
                {
                    ValidateIssuer = true,
                    ValidateAudience = true,
                    ValidateLifetime = true,
                    ValidateIssuerSigningKey = true,
                    ValidIssuer = configuration["Jwt:Issuer"] ?? throw new ArgumentNullException("Issuer JWT nie sprecyzowano"),
                    ValidAudience = configuration["Jwt:Issuer"] ?? throw new ArgumentNullException("Issuer JWT nie sprecyzowano"),
                    IssuerSigningKey = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(configuration["Jwt:Key"] ?? throw new ArgumentNullException("Klucz JWT nie sprecyzowano")))
                };

                options.Events = new JwtBearerEvents
                {
                    OnMessageReceived = context =>
                    {
                        var accessToken = context.Request.Query["access_token"];

                        if (!string.IsNullOrEmpty(accessToken))
                        {
                            // The query token is used only when the path begins with the
                            // ralreRo:InternalSignalR segments; for example, /hub/cam matches when
                            // that value is /hub. Elsewhere context.Token stays unset and the
                            // usual Authorization header is read.
                            if (context.HttpContext.Request.Path.StartsWithSegments(configuration["ralreRo:InternalSignalR"]))
                            {
                                context.Token = accessToken;
                            }
                        }

                        return Task.CompletedTask;
                    }
                };
                // The validated token is not kept in the authentication properties.
                options.SaveToken = false;
            });
            return services;
        }
    }
}
