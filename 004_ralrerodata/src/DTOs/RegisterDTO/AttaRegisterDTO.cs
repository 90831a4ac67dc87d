/*
 * An agenda AttachmentDTO extended with register fields: registration time, Number, LegalBasis, a
 * From–To range, Desc, Valid and Announced flags and the register name.
 */
namespace ralrero.data.DTOs.RegisterDTO
{
    public class AttaRegisterDTO : SessionDTO.AttachmentDTO
    {
        public DateTime? RegisterTime { get; set; }
        public int? Number { get; set; }
        public string LegalBasis { get; set; }
        public DateTime? From { get; set; }
        public DateTime? To { get; set; }
        public string Desc { get; set; }
        public bool? Valid { get; set; }
        public bool? Announced { get; set; }
        public string? RegisterName { get; set; }
    }
}
