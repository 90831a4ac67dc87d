/*
 * Partial model class with an Aktywny flag, Czas and nullable Uid, tied to a Sesje and a
 * LudzieTypy row.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class SesjeGrupy
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public int? Lid { get; set; }
        public bool Aktywny { get; set; }
        public DateTime Czas { get; set; }
        public int? Uid { get; set; }
        /// <summary>
        /// Lid is nullable, so the LudzieTypy link is optional; Sid is a plain int, so the Session
        /// link is required.
        /// </summary>
        [ForeignKey(nameof(Lid))]
        public virtual LudzieTypy? LudzieTypy { get; set; }
        [ForeignKey(nameof(Sid))]
        public virtual Sesje? Session { get; set; }
    }
}
