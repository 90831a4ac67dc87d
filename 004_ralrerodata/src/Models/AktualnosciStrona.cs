using System;

namespace ralrero.data.Models
{
    public partial class AktualnosciStrona
    {
        public int Id { get; set; }
        public DateTime? Czas { get; set; }
        public string Temat { get; set; }
        public string Tresc { get; set; }
        public string Zajawka { get; set; }
        public short Status { get; set; }
        public int? Uid { get; set; }
        public int Odslony { get; set; }
        public bool Glosuj24 { get; set; }
        /// <summary>
        /// Ralrero is the only nullable flag here, so only it can read as null.
        /// </summary>
        public bool? Ralrero { get; set; }
        public bool Rada24 { get; set; }
        public bool Wza24 { get; set; }
    }
}
