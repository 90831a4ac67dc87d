/*
 * Entity with Nazwa, Kod and Wkod text, a short Status and optional Pid, Uid and Wywoluje.
 */
namespace ralrero.data.Models
{
    public partial class Ankiety
    {
        public int Id { get; set; }
        public int? Pid { get; set; }
        public short Status { get; set; }
        public int? Uid { get; set; }
        public string Nazwa { get; set; }
        /// <summary>
        /// Imienne and Jawne are shorts, not bools, so they can hold more than two values.
        /// </summary>
        public short Imienne { get; set; }
        public short Jawne { get; set; }
        public string Kod { get; set; }
        public int? Wywoluje { get; set; }
        public string Wkod { get; set; }
    }
}
