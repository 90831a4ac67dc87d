// Stand-in for the ADFS sign-out client: the sign-out request of one user.
namespace ralrero.infrastructure.Adfs.Models
{
    public class AdfsLogout
    {
        public string? Login { get; set; }
        public string? Schema { get; set; }
    }
}
