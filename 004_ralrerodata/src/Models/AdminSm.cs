/*
 * Entity storing an Sms string, an Ip and a Wykorzystany flag; Czas, CzasWysylki and Uid are
 * nullable and stay null until set.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminSm
    {
        public int Id { get; set; }
        public string Sms { get; set; }
        public bool Wykorzystany { get; set; }
        public DateTime? Czas { get; set; }
        public int? Uid { get; set; }
        public string Ip { get; set; }
        public DateTime? CzasWysylki { get; set; }
    }
}
