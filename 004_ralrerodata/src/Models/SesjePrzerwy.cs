/*
 * Partial model class in which Sid, Kid, Duration and Start are all nullable.
 */
using System;

namespace ralrero.data.Models
{
    public partial class SesjePrzerwy
    {
        public int Id { get; set; }
        public int? Sid { get; set; }
        public int? Kid { get; set; }
        public int? Duration { get; set; }
        public DateTime? Start { get; set; }
    }
}
