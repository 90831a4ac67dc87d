using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class GlosowaniaOdpowiedzi
    {
        public int Id { get; set; }
        public int? Gid { get; set; }
        public string Wybor { get; set; } = null!;
        public string Kod { get; set; } = null!;
        public bool? Widoczna { get; set; }
        /// <summary>
        /// Ile, Przeciw and Wstrzymuje are shorts, so each count tops out at 32767.
        /// </summary>
        public short Ile { get; set; }
        public short Przeciw { get; set; }
        public short Wstrzymuje { get; set; }
        public decimal Waga { get; set; }
        public int? ImportId { get; set; }
        /// <summary>
        /// Another name for Wybor, the text of the answer; not a column of its own.
        /// </summary>
        [NotMapped]
        public string Nazwa { get => Wybor; set => Wybor = value; }
    }
}
