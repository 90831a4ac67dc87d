/*
 * Three optional Sms strings, tied to an optional Kid.
 */
namespace ralrero.data.Models;

public class KlienciSmsapi
{
    public int Id { get; set; }

    public string? SmsLogin { get; set; }

    public string? SmsMd5 { get; set; }

    public string? SmsNadawca { get; set; }

    public int? Kid { get; set; }
}
