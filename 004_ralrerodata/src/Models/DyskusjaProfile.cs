/*
 * Entity for a DyskusjaProfile with Nazwa, optional Rid and Kid, Domyslny and Usuniety flags, and
 * its DyskusjaTryby rows in Trybies.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class DyskusjaProfile
    {
        /// <summary>
        /// Starts Trybies as an empty HashSet, so a new profile can take items without a null
        /// check.
        /// </summary>
        public DyskusjaProfile()
        {
            Trybies = new HashSet<DyskusjaTryby>();
        }

        public int Id { get; set; }
        public string Nazwa { get; set; }
        public int? Rid { get; set; }
        public bool Domyslny { get; set; }
        public int? Kid { get; set; }
        public bool Usuniety { get; set; }

        public virtual ICollection<DyskusjaTryby> Trybies { get; set; }
    }
}
