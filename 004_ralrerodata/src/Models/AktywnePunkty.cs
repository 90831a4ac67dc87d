/*
 * Entity stamped with a Czas that carries optional Pid, Kid, Sid and Profilid ints.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AktywnePunkty
    {
        public int Id { get; set; }
        public DateTime Czas { get; set; }
        public int? Pid { get; set; }
        public int? Kid { get; set; }
        public int? Sid { get; set; }
        public int? Profilid { get; set; }
    }
}
