/*
 * Voting settings applied to each id in pids. kworum, max and min are nullable shorts, and
 * check_presence is a nullable bool. pids has no initializer, so it is null unless sent.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class AddVotingsToMultiplePointsDTO
    {
        public bool? check_presence { get; set; }
        public string? description { get; set; }
        public bool hide { get; set; }
        public bool is_application { get; set; }
        public bool is_public_voting { get; set; }
        public bool is_special_voting { get; set; }
        public short? kworum { get; set; }
        public short? max { get; set; }
        public short? min { get; set; }
        public List<int> pids { get; set; }
        public string? pinCode { get; set; }
        public int? selected { get; set; }
        public List<int?>? selected_groups { get; set; }
    }
}
