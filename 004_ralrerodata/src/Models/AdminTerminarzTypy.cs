/*
 * Lookup entity with only an Id and a Nazwa string.
 */
namespace ralrero.data.Models
{
    public partial class AdminTerminarzTypy
    {
        public int Id { get; set; }
        public string Nazwa { get; set; }
    }
}
