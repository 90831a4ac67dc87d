/*
 * Entity tying a Machineid string to an optional Uid, stamped with a Czas time.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminMachine
    {
        public int Id { get; set; }
        public int? Uid { get; set; }
        public string Machineid { get; set; }

        public DateTime Czas { get; set; }
    }
}
