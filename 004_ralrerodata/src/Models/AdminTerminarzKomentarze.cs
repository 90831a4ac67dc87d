/*
 * Entity holding a Tresc with its Czas; Uid and Tid are nullable ints.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminTerminarzKomentarze
    {
        public int Id { get; set; }
        public string Tresc { get; set; }
        public DateTime Czas { get; set; }
        public int? Uid { get; set; }
        public int? Tid { get; set; }
    }
}
