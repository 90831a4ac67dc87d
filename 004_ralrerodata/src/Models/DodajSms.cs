/*
 * EF Core type whose single string, wynik, is marked with the Key attribute, so it serves as the
 * primary key.
 */
using System.ComponentModel.DataAnnotations;

namespace ralrero.data.Models
{
    public partial class DodajSms
    {
        [Key]
        public string wynik { get; set; }
    }
}
