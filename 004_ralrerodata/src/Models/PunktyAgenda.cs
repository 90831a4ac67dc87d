/*
 * Partial model class: required Id and OdpowiedzialnyId, nullable SlownikKadencjiId.
 */
namespace ralrero.data.Models
{
    public partial class PunktyAgenda
    {
        public int Id { get; set; }
        public int OdpowiedzialnyId { get; set; }
        public int? SlownikKadencjiId { get; set; }
    }
}
