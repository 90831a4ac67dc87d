/*
 * Entity row with an integer Id and a non-nullable Status; Pid, Autor, Czas, Tresc and Uid may all
 * be null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Wypowiedzi
    {
        public int Id { get; set; }
        public int? Pid { get; set; }
        public int? Autor { get; set; }
        public DateTime? Czas { get; set; }
        public int Status { get; set; }
        public string? Tresc { get; set; }
        public int? Uid { get; set; }
    }
}
