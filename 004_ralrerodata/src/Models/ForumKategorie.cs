/*
 * Category entity that owns a ForumTematies collection; the constructor fills it with an empty
 * HashSet, so code can add topics or iterate over it without a null check.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class ForumKategorie
    {
        public ForumKategorie()
        {
            ForumTematies = new HashSet<ForumTematy>();
        }

        public int Id { get; set; }
        public string Nazwa { get; set; } = null!;
        public string Opis { get; set; } = null!;
        public short? Kolejnosc { get; set; }
        public bool TylkoDlaZalogowanych { get; set; }
        public bool? Aktywna { get; set; }

        public virtual ICollection<ForumTematy> ForumTematies { get; set; }
    }
}
