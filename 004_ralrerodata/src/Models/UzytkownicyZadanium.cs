/*
 * Partial model class linking a Uzytkownicy, a UzytkownicyZadaniaTypy and a
 * UzytkownicyZadaniaStatusy through required int keys, plus Code, nullable Email and Ip, and three
 * timestamps.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class UzytkownicyZadanium
    {
        public int Id { get; set; }
        public int UserId { get; set; }
        public int TaskType { get; set; }
        public int Status { get; set; }
        public string Code { get; set; }
        public string? Email { get; set; }
        public string? Ip { get; set; }
        public DateTime ExpiredDate { get; set; }
        public DateTime CreatedDate { get; set; }
        public DateTime UpdatedDate { get; set; }
        /// <summary>
        /// Status and TaskType are non-nullable ints, so StatusNavigation and TaskTypeNavigation
        /// are required; User is declared nullable, but UserId is not, so that link is required
        /// too.
        /// </summary>
        [ForeignKey(nameof(Status))]
        public virtual UzytkownicyZadaniaStatusy StatusNavigation { get; set; }
        [ForeignKey(nameof(UserId))]
        public virtual Uzytkownicy? User { get; set; }
        [ForeignKey(nameof(TaskType))]
        public virtual UzytkownicyZadaniaTypy TaskTypeNavigation { get; set; }
    }
}
