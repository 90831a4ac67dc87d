using ralrero.client.Models.Settings;
using FluentValidation;

namespace ralrero.cammanager.Validators
{
    /// <summary>
    /// Dane połączenia, bez których nie da się wysłać polecenia do kamery (sprawdzane po dołączeniu
    /// ustawień domyślnych)
    /// </summary>
    public class CameraItemDTOValidator : AbstractValidator<CameraItemDTO>
    {
        public CameraItemDTOValidator()
        {
            RuleFor(camera => camera.IpAddress).NotEmpty().WithMessage("Brak adresu IP kamery");
            RuleFor(camera => camera.Port).NotEmpty().WithMessage("Brak portu kamery");
            RuleFor(camera => camera.Mediaprofile).NotEmpty().WithMessage("Brak profilu mediów kamery");
            RuleFor(camera => camera.Timeout).NotEmpty().WithMessage("Brak limitu czasu kamery");
        }
    }
}
