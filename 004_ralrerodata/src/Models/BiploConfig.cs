/*
 * Entity holding Url and Token strings for optional Rid and Kid ints.
 */
namespace ralrero.data.Models
{
    public partial class BiploConfig
    {
        public int Id { get; set; }
        public int? Rid { get; set; }
        public int? Kid { get; set; }
        public string Url { get; set; }
        public string Token { get; set; }
    }
}
