/*
 * Checks a user's personal data. First name, last name and email are required, and the email is
 * checked in ASP.NET Core compatible mode. Telephone and postal code are matched against patterns
 * only when they are supplied, so leaving them empty is accepted.
 */
using DocumentFormat.OpenXml.Drawing;
using ralrero.data.DTOs.UserDTO;
using FluentValidation;
using System;

namespace ralrero.data.Validation.Users
{
    internal class UserPersonalDataDTOValidator:AbstractValidator<UserPersonalDataDTO>
    {
        /// <summary>
        /// Nine digits in groups of three, each group optionally split by one space or dash. An
        /// optional 48 prefix may have a leading plus and a trailing space, so "+48 600-100-200"
        /// and "600100200" both match.
        /// </summary>
        private const string telephoneRegex = @"^(\+?48\s?)?(\d{3}[\s-]?\d{3}[\s-]?\d{3})$";
        /// <summary>
        /// Two digits, an optional dash, then three digits, so "00-950" and "00950" both match.
        /// </summary>
        private const string postalCodeRegex = @"^\d{2}-?\d{3}$";
        public UserPersonalDataDTOValidator()
        {
            RuleFor(item => item.FirstName)
                .NotEmpty()
                .NotNull()
                .WithMessage("Imię nie może być puste");
            RuleFor(item => item.LastName)
                .NotEmpty()
                .NotNull()
                .WithMessage("Nazwisko nie może być puste");
            // A null or empty telephone skips the pattern check entirely.
            When(item => !String.IsNullOrEmpty(item.Telephone), () =>
            {
                RuleFor(item => item.Telephone)
                .Matches(telephoneRegex)
                .WithMessage("Numer telefonu {PropertyValue} jest niepoprawny");
            });

            When(item => !String.IsNullOrEmpty(item.PostalCode), () =>
            {
                RuleFor(item => item.PostalCode)
                .Matches(postalCodeRegex)
                .WithMessage("Kod pocztowy {PropertyValue} jest niepoprawny");
            });
            // In AspNetCoreCompatible mode the value only needs a single @ that is neither its
            // first nor its last character.
            RuleFor(item => item.Email)
                .NotNull()
                .NotEmpty()
                .WithMessage("Adres email nie może być pusty")
                .EmailAddress(FluentValidation.Validators.EmailValidationMode.AspNetCoreCompatible)
                .WithMessage("Adres email {PropertyValue} jest nieprawidłowy");
        }
    }
}
