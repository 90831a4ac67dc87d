/*
 * Form data for a voting: name, description, secret, public, special and application flags,
 * presence check, quorum and answer limits, pinCode, selected groups, and the sid, pid and
 * origin_session ids.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class addVotingDTO
    {
        public bool? check_presence { get; set; }
        public string? description { get; set; }
        public int excluded_count { get; set; }
        public bool hide { get; set; }
        public int id { get; set; }
        public bool? is_application { get; set; }
        public bool? is_public_voting { get; set; }
        public bool is_secret_voting { get; set; }
        public bool? is_special_voting { get; set; }
        /// <summary>
        /// kworum, max and min are nullable shorts, so each holds at most 32767 or null.
        /// </summary>
        public short? kworum { get; set; }
        public short? max { get; set; }
        public short? min { get; set; }
        public string? name { get; set; }
        public int? origin_session { get; set; }
        public int? pid { get; set; }
        public string? pinCode { get; set; }
        public string? proceedural_action { get; set; }
        public int? selected { get; set; }
        /// <summary>
        /// A nullable list of nullable ints, so both the list and single entries can be null.
        /// </summary>
        public List<int?>? selected_groups { get; set; }
        public int? sid { get; set; }
    }
}
