/*
 * Entity holding a Tresc with its Czas; Bid and Autor are nullable ints.
 */
using System;

namespace ralrero.data.Models
{
    public partial class BugsUwagi
    {
        public int Id { get; set; }
        public int? Bid { get; set; }
        public DateTime Czas { get; set; }
        public int? Autor { get; set; }
        public string Tresc { get; set; }
    }
}
