/*
 * Guest entry with an optional uid, names, a description and a favourite flag that defaults to
 * false.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class GuestItemDTO
    {
        public int? uid { get; set; }
        public string? first_name { get; set; }
        public string? last_name { get; set; }
        public string? description { get; set; }
        public bool favourite { get; set; }
    }
}
