/*
 * Address record of Scheme, IpAddress and an optional Port, Login and Password; Scheme and
 * IpAddress stay null until assigned.
 */
namespace ralrero.data.Models;

public class KameryVmix
{
    public int Id { get; set; }

    public int Rid { get; set; }

    public string Scheme { get; set; } = null!;

    public string IpAddress { get; set; } = null!;

    public string? Port { get; set; }

    public string? Login { get; set; }

    public string? Password { get; set; }
}
