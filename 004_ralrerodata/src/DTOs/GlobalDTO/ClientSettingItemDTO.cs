/*
 * One named client setting, with its type and value both held as strings.
 */
namespace ralrero.data.DTOs.GlobalDTO
{
    public class ClientSettingItemDTO
    {
        public string? Name { get; set; }
        public string? Type { get; set; }
        public string? Value { get; set; }
    }
}
