/*
 * Checks a placeholder upload request in which both parts are optional. A name, when given, may
 * have at most 255 characters. An attached file must declare a JPEG or PNG content type and be no
 * larger than 20 MiB. Each rule runs only when its property is present.
 */
using ralrero.data.DTOs.PlaceholderDTO;
using FluentValidation;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Http.Features;
using System;
using System.Linq;

namespace ralrero.data.Validation.Placeholder
{
    internal class PlaceholderRequestDTOValidator : AbstractValidator<PlaceholderRequestDTO>
    {
        private readonly string[] SupportFileContentType;
        private readonly int SupportMaxFileSize;
        public PlaceholderRequestDTOValidator()
        {
            SupportFileContentType = new[] { "image/jpeg", "image/png" };
            // 1024 * 1024 * 20 = 20,971,520 bytes, and a file of exactly that length passes.
            SupportMaxFileSize = 1024 * 1024 * 20; // 20MB

            When(obj => !String.IsNullOrEmpty(obj.Name), () =>
            {
                RuleFor(obj => obj.Name)
                .MaximumLength(255)
                .WithMessage("Nazwa nie może być dłuższa niż 255 znaków");
            });
            
            When(obj => obj.File != null, () =>
            {
                RuleFor(obj => obj.File)
                .Must(file => SupportFileContentType.Contains(file.ContentType))
                .WithMessage("Nieobsługiwany format pliku.");

                RuleFor(obj => obj.File)
                .Must(file => file.Length <= SupportMaxFileSize)
                .WithMessage("Maksymalny rozmiar pliku to 20MB");
            });
        }

        private bool BeAValidFile(IFormFile file) => SupportFileContentType.Contains(file.ContentType);
        private bool BeAValidFileSize(IFormFile file) => file.Length <= SupportMaxFileSize;
    }
}
