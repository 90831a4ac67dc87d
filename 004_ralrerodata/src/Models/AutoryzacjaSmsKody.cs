/*
 * Entity holding a Kod, Token and Ip with Wykorzystany and Aktywny flags; Uid and Czas may be
 * null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AutoryzacjaSmsKody
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public DateTime? Czas { get; set; }
        public string Kod { get; set; }
        public bool Wykorzystany { get; set; }
        public bool Aktywny { get; set; }
        public string Token { get; set; }
        public string Ip { get; set; }
    }
}
