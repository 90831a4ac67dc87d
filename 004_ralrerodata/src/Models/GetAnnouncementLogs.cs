/*
 * Keyless result row: EF Core reads it from queries but never tracks or saves it.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class GetAnnouncementLogs
    {
        public int Uid { get; set; }
        public string? Imie { get; set; }
        public string? Nazwisko { get; set; }
        public DateTime? Czas { get; set; }
    }
}
