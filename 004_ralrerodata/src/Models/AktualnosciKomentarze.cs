/*
 * Entity holding a Tresc with its Czas; Aid and Uid are nullable ints.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AktualnosciKomentarze
    {
        public int Id { get; set; }
        public int? Aid { get; set; }
        public string Tresc { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
    }
}
