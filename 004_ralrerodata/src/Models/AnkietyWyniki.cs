/*
 * Entity with a Czas and optional Aid, Rid and Uid; Odpowiedz here is a short?, not an int?.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AnkietyWyniki
    {
        public int Id { get; set; }
        public int? Aid { get; set; }
        public DateTime Czas { get; set; }
        public int? Rid { get; set; }
        public short? Odpowiedz { get; set; }
        public int? Uid { get; set; }
    }
}
