/*
 * Partial model class pairing an integer Id with a nullable Nazwa.
 */
namespace ralrero.data.Models
{
    public partial class ReportBugType
    {
        public int Id { get; set; }
        public string? Nazwa { get; set; }
    }
}
