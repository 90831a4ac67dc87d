/*
 * Entity with Start and Koniec times, an Office flag and an Ip; Uid is nullable, so it may be
 * empty.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminObecnosci
    {
        public int Id { get; set; }
        public DateTime Start { get; set; }
        public bool Office { get; set; }
        public string Ip { get; set; }
        public DateTime Koniec { get; set; }
        public int? Uid { get; set; }
    }
}
