/*
 * Holds long counters for Available, Today, ThisMonth, LastMonth and ThisYear, each starting at
 * zero.
 */
namespace ralrero.data.DTOs.CommonDTO
{
    public class GenericStatisticsDTO
    {
        public long Available { get; set; }
        public long LastMonth { get; set; }
        public long ThisMonth { get; set; }
        public long ThisYear { get; set; }
        public long Today { get; set; }
    }
}
