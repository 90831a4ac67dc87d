/*
 * Partial model class joining a Placeholder to a Sesje and a Uzytkownicy, each through a required
 * int foreign key, plus CadenceId, CouncilId and IsDeleted.
 */
using System.ComponentModel.DataAnnotations.Schema;

namespace ralrero.data.Models
{
    public partial class SesjePlaceholder
    {
        public int Id { get; set; }
        public int CadenceId { get; set; }
        public int CouncilId { get; set; }
        public bool IsDeleted { get; set; }
        public int PlaceholderId { get; set; }
        public int SessionId { get; set; }
        public int UserId { get; set; }
        /// <summary>
        /// The navigations are declared nullable but their int keys are not, so each of the three
        /// relationships is required.
        /// </summary>
        [ForeignKey(nameof(UserId))]
        public virtual Uzytkownicy? User { get; set; }
        [ForeignKey(nameof(PlaceholderId))]
        public virtual Placeholder? Placeholder { get; set; }
        [ForeignKey(nameof(SessionId))]
        public virtual Sesje? Session { get; set; }
    }
}
