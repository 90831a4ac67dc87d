namespace ralrero.data.DTOs.GlobalDTO
{
    public class AddVotingsToMultiplePointsDTO
    {
        public string? check_presence { get; set; }
        public string? description { get; set; }
        public bool hide { get; set; }
        public bool is_application { get; set; }
        public bool is_public_voting { get; set; }
        public bool is_special_voting { get; set; }
        public short? kworum { get; set; }
        public int? max { get; set; }
        public int? min { get; set; }
        public List<int> pids { get; set; }
        public string? pinCode { get; set; }
        public string? selected { get; set; }
        public string? selected_groups { get; set; }
    }
}
