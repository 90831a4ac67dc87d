/*
 * Note with a date, name and description. IsPublic, IsVisibleForUsers and ShowInRegister are
 * nullable, so null stays distinct from false.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class NoteDTO
    {
        public DateTime Date { get; set; }
        public string? Description { get; set; }
        public int Id { get; set; }
        public bool? IsPublic { get; set; }
        public bool? IsVisibleForUsers { get; set; }
        public string? Name { get; set; }
        public bool? ShowInRegister { get; set; }
    }
}
