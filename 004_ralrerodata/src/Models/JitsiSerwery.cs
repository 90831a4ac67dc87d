/*
 * Server entry with tri-state Tokeny and Aktywny flags; Openvidu reads false until set.
 */
namespace ralrero.data.Models;

public class JitsiSerwery
{
    public int Id { get; set; }

    public string? Server { get; set; }

    public bool? Tokeny { get; set; }

    public bool Openvidu { get; set; }

    public bool? Aktywny { get; set; }
}
