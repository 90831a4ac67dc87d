/*
 * Element type of Sesje.SesjeNagraniaLinkis: a required Sid plus nullable Audio and Video strings.
 */
namespace ralrero.data.Models
{
    public partial class SesjeNagraniaLinki
    {
        public int Id { get; set; }
        public int Sid { get; set; }
        public string? Audio { get; set; }
        public string? Video { get; set; }
    }
}
