/*
 * Entity for one e-mail record: Time and the required text fields are non-nullable, so an unset
 * Time reads as DateTime.MinValue, while Status, Loop, Files, SendTime, Path, ReplyTo and
 * SenderName may stay null.
 */
using System;

namespace ralrero.data.Models
{
    public partial class EmailTemp
    {
        public int Id { get; set; }
        public int RecipientPersonId { get; set; }
        public string Email { get; set; } = null!;
        public int SenderPersonId { get; set; }
        public DateTime Time { get; set; }
        public string Subject { get; set; } = null!;
        public string Body { get; set; } = null!;
        public int? Status { get; set; }
        public int? Loop { get; set; }
        public bool? Files { get; set; }
        public DateTime? SendTime { get; set; }
        public string? Path { get; set; }
        public string? ReplyTo { get; set; }
        public string? SenderName { get; set; }
    }
}
