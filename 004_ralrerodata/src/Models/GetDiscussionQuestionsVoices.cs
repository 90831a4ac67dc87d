/*
 * Keyless result row whose lowercase property names map by name to the returned columns; every
 * property is nullable, so a NULL column maps without error, and callers must handle null for each
 * field, including the flags and the counters.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetDiscussionQuestionsVoices
    {
        public int? id { get; set; }
        public short? typ { get; set; }
        public bool? pglos { get; set; }
        public int? uid { get; set; }
        public string? imie { get; set; }
        public string? nazwisko { get; set; }
        public DateTime? start { get; set; }
        public DateTime? koniec { get; set; }
        public bool? aktywny { get; set; }
        public short? sekundy { get; set; }
        public bool? odliczaj { get; set; }
        public string? nazwa { get; set; }
        public bool? gong { get; set; }
        public bool? wylacz { get; set; }
        public int? ile_sekund_temu { get; set; }
        public int? mikrofon { get; set; }
        public int? kamera { get; set; }
    }
}
