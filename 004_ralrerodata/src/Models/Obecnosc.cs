/*
 * Partial model class holding Sid, a bool and a DateTime, with the required int Lid as foreign key
 * to a Ludzie Person.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class Obecnosc
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public int Lid { get; set; }
        [ForeignKey(nameof(Lid))]
        public virtual Ludzie? Person { get; set; }
        public bool Obecny { get; set; }
        public DateTime Czas { get; set; }
    }
}
