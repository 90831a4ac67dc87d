/*
 * A council's city and name, with the year_from to year_to span.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class CityCouncilDTO
    {
        public string city { get; set; }
        public string name { get; set; }
        public int year_from { get; set; }
        public int year_to { get; set; }
    }
}
