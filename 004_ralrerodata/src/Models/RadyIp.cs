/*
 * Partial model class with a required Rid and a nullable Ip string.
 */
namespace ralrero.data.Models
{
    public partial class RadyIp
    {
        public int Id { get; set; }
        public int Rid { get; set; }
        public string? Ip { get; set; }
    }
}
