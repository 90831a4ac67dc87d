/*
 * Partial model class where Kid, Rid, Uid, Header and Footer are all nullable.
 */
namespace ralrero.data.Models
{
    public partial class UzytkownicyZaproszenia
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
        public int? Rid { get; set; }
        public int? Uid { get; set; }
        public string? Header { get; set; }
        public string? Footer { get; set; }
    }
}
