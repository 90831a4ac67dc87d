/*
 * Input for adding an attachment to the register: Id, optional Name, an IsPass flag, an optional
 * Number and AttId.
 */
namespace ralrero.data.DTOs.RegisterDTO
{
    public class addAttachementToRegisterDTO
    {
        public int Id { get; set; }
        public string? Name { get; set; }
        public bool IsPass { get; set; }
        public int? Number { get; set; }
        public int? AttId { get; set; }
    }
}
