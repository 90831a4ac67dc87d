/*
 * Entity with optional Sid, Uid and Maxid ints.
 */
namespace ralrero.data.Models
{
    public partial class ChatOdczytane
    {
        public int Id { get; set; }
        public int? Sid { get; set; }
        public int? Maxid { get; set; }
        public int? Uid { get; set; }
    }
}
