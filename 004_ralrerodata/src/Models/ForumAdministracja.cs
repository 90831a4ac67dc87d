/*
 * Entity that stores a single nullable UserId under its own key.
 */
namespace ralrero.data.Models
{
    public partial class ForumAdministracja
    {
        public int Id { get; set; }
        public int? UserId { get; set; }
    }
}
