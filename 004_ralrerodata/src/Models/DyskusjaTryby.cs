/*
 * Entity linking one DyskusjaProfile and one DyskusjaTypy through ProfileId and Typ, with four
 * Wypowiedz ints and three flags.
 */
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class DyskusjaTryby
    {
        public int Id { get; set; }
        public int ProfileId { get; set; }

        /// <summary>
        /// ProfileId is a non-nullable int, so EF Core treats the Profile link as required; the
        /// same holds for Typ and TypNavigation.
        /// </summary>
        [ForeignKey(nameof(ProfileId))]
        public virtual DyskusjaProfile Profile { get; set; }

        public bool IsBlock { get; set; }
        public int Wypowiedz1 { get; set; }
        public int Wypowiedz2 { get; set; }
        public int Wypowiedz3 { get; set; }
        public int WypowiedzKolejna { get; set; }
        public int Typ { get; set; }

        [ForeignKey(nameof(Typ))]
        public virtual DyskusjaTypy TypNavigation { get; set; }
        public bool Wylacz { get; set; }
        public bool Gong { get; set; }
    }
}
