/*
 * Keyless result row with the same first eleven properties as GetDiscussionQuestionsVoices,
 * without nazwa, gong, wylacz, ile_sekund_temu, mikrofon and kamera; all of its fields are
 * nullable.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetDiscussionQuestionsVoicesPublic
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
    }
}
