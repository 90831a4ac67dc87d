/*
 * Entity holding a Tresc with its Czas, optional Sid and Uid, and an Active flag that may be null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class Chat
    {
        public int Id { get; set; }
        public int? Sid { get; set; }
        public int? Uid { get; set; }
        public DateTime Czas { get; set; }
        public bool? Active { get; set; }
        public string Tresc { get; set; }
    }
}
