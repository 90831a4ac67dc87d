using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class VotingsGetUsersResults
    {
        public int Id { get; set; }
    }
}
