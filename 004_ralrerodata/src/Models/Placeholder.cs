/*
 * Partial model class with four required integer ids, required and optional strings, an IsDeleted
 * flag, two timestamps and a User navigation keyed by UserId.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class Placeholder
    {
        public int Id { get; set; }
        public int CadenceId { get; set; }
        public int CouncilId { get; set; }
        public int UserId { get; set; }
        /// <summary>
        /// Code, Name and FileExtensions have no initializer, so a new instance holds null in them
        /// until set, despite their non-nullable type.
        /// </summary>
        public string Code { get; set; }
        public string Name { get; set; }
        public string? Description { get; set; }
        public string FileExtensions { get; set; }
        public string? FileMimeType { get; set; }
        public bool IsDeleted { get; set; }
        /// <summary>
        /// CreatedDate reads DateTime.MinValue until assigned, while UpdatedDate can be null.
        /// </summary>
        public DateTime CreatedDate { get; set; }
        public DateTime? UpdatedDate { get; set; }
        [ForeignKey(nameof(UserId))]
        public virtual Uzytkownicy? User { get; set; }
    }
}
