/*
 * Partial model class with a required Id and nullable Rid, Kod, RokOd and RokDo.
 */
namespace ralrero.data.Models
{
    public partial class RadaKadencje
    {
        public int Id { get; set; }
        public int? Rid { get; set; }
        public string? Kod { get; set; }
        public int? RokOd { get; set; }
        public int? RokDo { get; set; }
    }
}
