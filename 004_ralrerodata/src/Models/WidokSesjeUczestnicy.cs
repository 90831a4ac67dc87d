/*
 * Keyless EF Core row with required Id and Sid; MandatAktywny is nullable, so test it against true
 * explicitly.
 */
using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class WidokSesjeUczestnicy
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public bool? MandatAktywny { get; set; }
    }
}
