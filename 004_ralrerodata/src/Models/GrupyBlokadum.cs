/*
 * Entity pairing nullable Uid and Lid values under its own key.
 */
namespace ralrero.data.Models
{
    public partial class GrupyBlokadum
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public int? Lid { get; set; }
    }
}
