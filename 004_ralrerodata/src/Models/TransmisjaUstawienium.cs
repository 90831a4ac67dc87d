/*
 * Partial model class holding an Id and a nullable integer Kid.
 */
namespace ralrero.data.Models
{
    public partial class TransmisjaUstawienium
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
    }
}
