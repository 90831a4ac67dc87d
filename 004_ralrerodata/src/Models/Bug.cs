/*
 * Entity holding Temat, Url, Zachowanie and Oczekiwane text, optional Typ, Kid and Dodal, a Czas,
 * int Status and Priorytet, and a Deadline.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Bug
    {
        public int Id { get; set; }
        public int? Typ { get; set; }
        public string Temat { get; set; }
        public string Url { get; set; }
        public int? Kid { get; set; }
        public string Zachowanie { get; set; }
        public string Oczekiwane { get; set; }
        public int? Dodal { get; set; }
        public DateTime Czas { get; set; }
        public int Status { get; set; }
        /// <summary>
        /// Deadline is non-nullable, so an unset value reads as DateTime.MinValue rather than null.
        /// </summary>
        public DateTime Deadline { get; set; }
        public int Priorytet { get; set; }
    }
}
