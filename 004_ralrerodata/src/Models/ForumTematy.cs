/*
 * Topic entity that links to a category, a person and a status through the nullable keys Katid,
 * Lid and Status, and owns its posts; ForumPosties starts as an empty HashSet, so posts can be
 * added at once.
 */
using System;
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class ForumTematy
    {
        public ForumTematy()
        {
            ForumPosties = new HashSet<ForumPosty>();
        }

        public int Id { get; set; }
        public string Temat { get; set; } = null!;
        public DateTime Czas { get; set; }
        public int? Lid { get; set; }
        public short? Status { get; set; }
        public int Odslony { get; set; }
        public int? Katid { get; set; }

        public virtual ForumKategorie Kat { get; set; }
        public virtual Ludzie? LidNavigation { get; set; }
        public virtual ForumStatusy StatusNavigation { get; set; }
        public virtual ICollection<ForumPosty> ForumPosties { get; set; }
    }
}
