/*
 * Entity recording an Ip and Machineid with CzasDodania and Waznosc timestamps; Uid is nullable,
 * so a row may lack one.
 */
using System;

namespace ralrero.data.Models
{
    public partial class AdminIp
    {
        public int Id { get; set; }
        public DateTime CzasDodania { get; set; }
        public DateTime Waznosc { get; set; }
        public int? Uid { get; set; }
        public string Ip { get; set; }
        public string Machineid { get; set; }
    }
}
