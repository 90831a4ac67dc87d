/*
 * Status entity with a short key that both posts and topics point to; the constructor sets both
 * collections to empty HashSets, so neither is null on a new object.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class ForumStatusy
    {
        public ForumStatusy()
        {
            ForumPosties = new HashSet<ForumPosty>();
            ForumTematies = new HashSet<ForumTematy>();
        }

        public short Id { get; set; }
        public string Nazwa { get; set; } = null!;

        public virtual ICollection<ForumPosty> ForumPosties { get; set; }
        public virtual ICollection<ForumTematy> ForumTematies { get; set; }
    }
}
