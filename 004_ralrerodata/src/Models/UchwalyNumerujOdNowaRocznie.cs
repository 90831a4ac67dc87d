/*
 * Partial model class of an Id and a nullable integer Kid.
 */
namespace ralrero.data.Models
{
    public partial class UchwalyNumerujOdNowaRocznie
    {
        public int Id { get; set; }
        public int? Kid { get; set; }
    }
}
