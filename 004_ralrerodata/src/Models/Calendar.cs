/*
 * Entity holding a nullable Termin date, null when no value is set.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Calendar
    {
        public DateTime? Termin { get; set; }
    }
}
