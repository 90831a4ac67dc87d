/*
 * Keyless EF Core row type with wynik and uzytkownik strings, int zglosil and uid, and a
 * DiscussAskStatus status.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class DiscussAsk
    {
        public string wynik { get; set; }

        public int zglosil { get; set; }

        public string uzytkownik { get; set; }

        public int uid { get; set; }

        public DiscussAskStatus status { get; set; }
    }
}
