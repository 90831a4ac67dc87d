/*
 * Partial model class with required Kid, Gid, Czas and short Status, and nullable Uid, Nazwa, Kod
 * and Ip.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Repozytorium
    {
        public int Id { get; set; }
        public int Kid { get; set; }
        public int Gid { get; set; }
        public int? Uid { get; set; }
        public string? Nazwa { get; set; }
        public string? Kod { get; set; }
        public DateTime Czas { get; set; }
        public string? Ip { get; set; }
        public short Status { get; set; }
    }
}
