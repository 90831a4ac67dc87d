/*
 * One message as listed, with From, To, Subject, Text, PhoneNumber, Time and a Status code. Every
 * property is nullable, so any of them may be absent.
 */
namespace ralrero.data.DTOs.MessageDTO
{
    public class MessageItemDTO
    {
        public int? Id { get; set; }
        public string? From { get; set; }
        public string? To { get; set; }
        public short? Status { get; set; }
        public string? Text { get; set; }
        public string? Subject { get; set; }
        public string? PhoneNumber { get; set; }
        public DateTime? Time { get; set; }
        public bool? Show { get; set; }
    }
}
