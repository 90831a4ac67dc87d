/*
 * A protocol's nullable Id, Name and integer Type, as listed by MainProtocolObjectDTO.
 */
namespace ralrero.data.DTOs.ProtocolDTO
{
    public class BasicProtocolDTO
    {
        public int? Id { get; set; }
        public string? Name { get; set; }
        public int? Type { get; set; }
    }
}
