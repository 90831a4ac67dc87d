/*
 * Partial model class of four required integers and a DateTime, none of them nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class ObecnoscCza
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public int Rid { get; set; }
        public int Obecnosc { get; set; }
        public DateTime Czas { get; set; }
    }
}
