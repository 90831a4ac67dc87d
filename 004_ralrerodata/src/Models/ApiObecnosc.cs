/*
 * Entity with a Czas and an optional Uid; Obecny is bool?, so it may be null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class ApiObecnosc
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
        public bool? Obecny { get; set; }
    }
}
