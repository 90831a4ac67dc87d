/*
 * Entity storing Login, Pass and Salt strings, a visit counter and a last-visit time; only Status,
 * a short, is declared nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class EraseOldAdministratorzy
    {
        public int Id { get; set; }
        public string Podpis { get; set; } = null!;
        public short? Status { get; set; }
        public string Login { get; set; } = null!;
        public string Pass { get; set; } = null!;
        public int Wizyty { get; set; }
        public DateTime OstatniaWizyta { get; set; }
        public string Ip { get; set; } = null!;
        public string Salt { get; set; } = null!;
    }
}
