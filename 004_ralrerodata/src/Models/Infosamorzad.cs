/*
 * News entity linked to a status, to an author and to tags through InfosamorzadNewsyTagi rows; the
 * constructor starts that collection empty, so tags are attached by adding link rows rather than
 * tag objects.
 */
using System;
using System.Collections.Generic;

namespace ralrero.data.Models
{
    public partial class Infosamorzad
    {
        public Infosamorzad()
        {
            InfosamorzadNewsyTagis = new HashSet<InfosamorzadNewsyTagi>();
        }

        public int Id { get; set; }
        public string Tytul { get; set; } = null!;
        public string Zajawka { get; set; } = null!;
        public string Link { get; set; } = null!;
        public int Odslony { get; set; }
        public DateTime Czas { get; set; }
        public int Status { get; set; }
        public int? Uid { get; set; }
        public string Tresc { get; set; } = null!;
        public string Autor { get; set; } = null!;

        /// <summary>
        /// Required navigation that matches the non-nullable int Status, while Uid is nullable.
        /// </summary>
        public virtual InfosamorzadStatusy StatusNavigation { get; set; } = null!;
        public virtual InfosamorzadUzytkownicy UidNavigation { get; set; }
        public virtual ICollection<InfosamorzadNewsyTagi> InfosamorzadNewsyTagis { get; set; }
    }
}
