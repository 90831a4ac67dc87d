/*
 * Keyless EF Core row type in which every property is nullable, so rows with null columns load
 * without error.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class DiscussActive
    {
        public int? id { get; set; }
        public string imie { get; set; }
        public string nazwisko { get; set; }
        public string nazwa { get; set; }
        public int? start { get; set; }
        public int? sekundy { get; set; }
        /// <summary>
        /// odliczaj, gong and wylacz are bool?, so each may read as true, false or null.
        /// </summary>
        public bool? odliczaj { get; set; }
        public int? dgid { get; set; }
        public bool? gong { get; set; }
        public bool? wylacz { get; set; }
        public DateTime? czas_startu { get; set; }
        public string pozycja { get; set; }
        public string overlay { get; set; }
        public string kamera_ip { get; set; }
        public int? micid { get; set; }
    }
}
