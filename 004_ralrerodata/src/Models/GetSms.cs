/*
 * Result row keyed on id through [Key], so EF Core can track its instances by that value; every
 * other column is nullable.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.Models
{
    public partial class GetSms
    {
        [Key]
        public int id { get; set; }
        public DateTime? czas { get; set; }
        public string? adresat { get; set; }
        public int? adresat_numer { get; set; }
        public string? tresc { get; set; }
        public short? api_status { get; set; }
        public string? nadawca { get; set; }
    }
}
