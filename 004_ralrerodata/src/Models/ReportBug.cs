/*
 * Partial model class with required Typ and Czas, a nullable Opis and nullable Uid, Kid and Rid.
 */
using System;

namespace ralrero.data.Models
{
    public partial class ReportBug
    {
        public int Id { get; set; }
        public int Typ { get; set; }
        public string? Opis { get; set; }
        public int? Uid { get; set; }
        public int? Kid { get; set; }
        public int? Rid { get; set; }
        public DateTime Czas { get; set; }
    }
}
