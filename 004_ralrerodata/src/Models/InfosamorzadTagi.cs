/*
 * Tag entity whose collection of links to news entries starts as an empty HashSet, so a tag can
 * gain links without a null check.
 */
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class InfosamorzadTagi
    {
        public InfosamorzadTagi()
        {
            InfosamorzadNewsyTagis = new HashSet<InfosamorzadNewsyTagi>();
        }

        public int Id { get; set; }
        public string Tag { get; set; } = null!;

        public virtual ICollection<InfosamorzadNewsyTagi> InfosamorzadNewsyTagis { get; set; }
    }
}
