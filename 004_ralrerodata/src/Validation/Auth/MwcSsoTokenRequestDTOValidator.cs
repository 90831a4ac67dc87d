/*
 * Checks an SSO token request. The person id must be positive and both tokens must be non-empty.
 * The security token must also equal an MD5 value built from the current local minute and a fixed
 * string, so a token is accepted only within the minute it was made.
 */
using DocumentFormat.OpenXml.Drawing;
using ralrero.common.Extensions;
using ralrero.data.DTOs.AuthDTO;
using ralrero.data.DTOs.UserDTO;
using FluentValidation;
using System;

namespace ralrero.data.Validation.Auth
{
    internal class MwcSsoTokenRequestDTOValidator : AbstractValidator<MwcSsoTokenRequestDTO>
    {
        public MwcSsoTokenRequestDTOValidator()
        {
            RuleFor(item => item.PersonId)
                .NotEmpty()
                .NotNull()
                .GreaterThan(0)
                .WithMessage("Id uzytkownika nie może być puste");

            RuleFor(item => item.UserToken)
             .NotEmpty()
             .NotNull()
             .WithMessage("akod nie może być puste");

            RuleFor(item => item.SecurityToken)
             .NotEmpty()
             .NotNull()
             .WithMessage("token nie może być pusty");

            // This runs alongside the NotEmpty rule above, so an empty or null token fails both
            // rules.
            RuleFor(item => item.SecurityToken)
            .Custom((token, context) =>
            {
                // The format string gives a twelve-digit yyyyMMddHHmm stamp once the dashes are
                // removed, so two requests in the same minute expect the same token.
                var expectedtoken = (DateTime.Now.ToString("yyyy-MM-dd-HH-mm").Replace("-", string.Empty) + "SSO_SHARED_SECRET").
                CreateMD5();
                // The comparison ignores case, so a token that differs from the computed value
                // only in letter case still passes.
                if (!string.Equals(token, expectedtoken, StringComparison.OrdinalIgnoreCase))
                {
                    context.AddFailure("przekazany token nie jest poprawny");
                }
            });
        }
    }
}
