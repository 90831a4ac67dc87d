/*
 * Lookup entity with an Id, a Nazwa and a Trybies collection.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class DyskusjaTypy
    {
        /// <summary>
        /// Starts Trybies as an empty HashSet, so it is never null on a new instance.
        /// </summary>
        public DyskusjaTypy()
        {
            Trybies = new HashSet<DyskusjaTryby>();
        }

        public int Id { get; set; }
        public string Nazwa { get; set; }

        public virtual ICollection<DyskusjaTryby> Trybies { get; set; }
    }
}
