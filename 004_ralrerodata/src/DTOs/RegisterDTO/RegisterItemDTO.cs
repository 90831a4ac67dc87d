/*
 * One agenda point in the register, with its name, id, optional session and search text, plus its
 * attachments.
 */
using ralrero.data.DTOs.GlobalDTO;

namespace ralrero.data.DTOs.RegisterDTO
{
    public class RegisterItemDTO
    {
        public string PointName { get; set; } = null!;
        public int PointId { get; set; }
        public string? Search { get; set; }
        public GlobalDTO.SessionDTO? Session { get; set; }
        /// <summary>
        /// Starts as an empty list, so attachments can be appended without creating it first.
        /// </summary>
        public List<AttaRegisterDTO> Attachments { get; set; } = new List<AttaRegisterDTO>();
    }
}
