/*
 * Join entity between Infosamorzad and InfosamorzadTagi through the nullable Newsid and Tagid,
 * with the navigations News and Tag.
 */
namespace ralrero.data.Models
{
    public partial class InfosamorzadNewsyTagi
    {
        public int Id { get; set; }
        public int? Newsid { get; set; }
        public int? Tagid { get; set; }

        public virtual Infosamorzad News { get; set; }
        public virtual InfosamorzadTagi Tag { get; set; }
    }
}
