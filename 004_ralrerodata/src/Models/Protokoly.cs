/*
 * Partial model class with required Sid, Status and Typ, optional Opis, Kod and Uid, and a Czas
 * that reads DateTime.MinValue until set.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Protokoly
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public string? Opis { get; set; }
        public int Status { get; set; }
        public int Typ { get; set; }
        public string? Kod { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
    }
}
