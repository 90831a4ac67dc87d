/*
 * Entity with a Czas and an Ip, and nullable Aid, Uid and Odpowiedz ints.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AnkietyGlosy
    {
        public int Id { get; set; }
        public int? Aid { get; set; }
        public int? Uid { get; set; }
        public int? Odpowiedz { get; set; }
        public DateTime Czas { get; set; }
        public string Ip { get; set; }
    }
}
