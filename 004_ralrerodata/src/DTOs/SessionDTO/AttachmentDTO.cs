/*
 * One agenda attachment in snake_case form, linked to its item through agenda_item_id. Public and
 * show_in_register are short codes rather than bools. order is the only non-nullable field, and
 * AttaRegisterDTO extends this class with register fields.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class AttachmentDTO
    {
        public int? id { get; set; }        
        public string? name { get; set; }        
        public int? agenda_item_id { get; set; }        
        public int? type_id { get; set; }        
        public int? user_id { get; set; }        
        public short? Public { get; set; }        
        public short? show_in_register { get; set; }        
        public string? url { get; set; }        
        public string? description { get; set; }        
        public int order { get; set; }        
        public DateTime? dateTime { get; set; }        
        public bool? visible_for_users { get; set; }
    }
}
