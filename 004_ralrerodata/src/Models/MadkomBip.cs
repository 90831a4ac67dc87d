/*
 * Optional WsId, WsPass and WsUrl strings, kept alongside an optional Rid and UserId.
 */
namespace ralrero.data.Models;

public class MadkomBip
{
    public int Id { get; set; }

    public int? Rid { get; set; }

    public int? UserId { get; set; }

    public string? WsId { get; set; }

    public string? WsPass { get; set; }

    public string? WsUrl { get; set; }
}
