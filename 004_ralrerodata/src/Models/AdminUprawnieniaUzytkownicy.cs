/*
 * Link entity joining an Upid to a Uid; both ints may be null.
 */
namespace ralrero.data.Models
{
    public partial class AdminUprawnieniaUzytkownicy
    {
        public int Id { get; set; }
        public int? Upid { get; set; }
        public int? Uid { get; set; }
    }
}
