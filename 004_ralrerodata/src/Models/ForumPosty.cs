/*
 * Post entity whose nullable Lid and Tid match the nullable LidNavigation and TidNavigation, while
 * the required short Status pairs with a non-null StatusNavigation; the virtual navigations let EF
 * Core lazy-loading proxies override them.
 */
using System;

namespace ralrero.data.Models
{
    public partial class ForumPosty
    {
        public int Id { get; set; }
        public string Tresc { get; set; } = null!;
        public int? Lid { get; set; }
        public DateTime Czas { get; set; }
        public short Status { get; set; }
        public int? Tid { get; set; }
        public DateTime? CzasEdycji { get; set; }

        public virtual Ludzie? LidNavigation { get; set; }
        public virtual ForumStatusy StatusNavigation { get; set; } = null!;
        public virtual ForumTematy? TidNavigation { get; set; }
    }
}
