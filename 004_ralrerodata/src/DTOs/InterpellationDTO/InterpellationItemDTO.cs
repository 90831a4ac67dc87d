/*
 * An interpellation: title, body, author, number, time, public flag, type id and name, attached
 * files and response count. Lid is a list of nullable ints, so one item can carry several of them.
 */
namespace ralrero.data.DTOs.InterpellationDTO
{
    public class InterpellationItemDTO
    {
        public string? Author { get; set; }
        public string? Body { get; set; }
        public List<AttachmentIntDTO>? Files { get; set; }
        public int Id { get; set; }
        public bool? isPublic { get; set; }
        public List<int?>? Lid { get; set; }
        public string? Number { get; set; }
        public int? ResponseCount { get; set; }
        public DateTime? Time { get; set; }
        public string? Title { get; set; }
        public short? Type { get; set; }
        public string? TypeName { get; set; }
    }
}
