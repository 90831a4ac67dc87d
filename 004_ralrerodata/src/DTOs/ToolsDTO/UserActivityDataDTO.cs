/*
 * Chart entries next to per-user activity rows; either list may be null.
 */
namespace ralrero.data.DTOs.ToolsDTO
{
    public class UserActivityDataDTO
    {
        public IEnumerable<ChartDTO>? Chart { get; set; }
        public IEnumerable<UsersActivityDTO>? Users { get; set; }
    }
}
