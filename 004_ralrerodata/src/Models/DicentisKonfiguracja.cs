/*
 * Entity holding Adres, Login, Pass, DyskusjaLogin and DyskusjaPass strings for an optional Rid.
 */
namespace ralrero.data.Models
{
    public partial class DicentisKonfiguracja
    {
        public int Id { get; set; }
        public int? Rid { get; set; }
        public string Adres { get; set; }
        public string Login { get; set; }
        public string Pass { get; set; }
        /// <summary>
        /// IluRadnych is short?, so it may be null and can hold at most 32767.
        /// </summary>
        public short? IluRadnych { get; set; }
        public string DyskusjaLogin { get; set; }
        public string DyskusjaPass { get; set; }
    }
}
