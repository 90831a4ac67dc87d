/*
 * Connection settings where Required marks IdType, IdRada and AddressIp. Port, Timeout and Npass
 * are stored as strings, so any numeric parsing happens outside this class.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.Models;

public class Kamery
{
    public int Id { get; set; }

    /// <summary>
    /// Required on a non-nullable int never fails validation, because an unset value is 0 rather
    /// than null.
    /// </summary>
    [Required]
    public int IdType { get; set; }

    [Required]
    public int IdRada { get; set; }

    /// <summary>
    /// Address IP (or domain)
    /// </summary>
    [Required]
    public string AddressIp { get; set; } = null!;

    public string? Port { get; set; }

    public string? Username { get; set; }

    public string? Password { get; set; }

    public string? Mediaprofile { get; set; }

    /// <summary>
    /// Connection timeout [sec]
    /// </summary>
    public string? Timeout { get; set; }

    /// <summary>
    ///  NVR channel number
    /// </summary>
    public string? Npass { get; set; }

    public virtual ICollection<KameraPozycje> KameraPozycjes { get; set; } = new HashSet<KameraPozycje>();
}
