// Stand-in for the ADFS sign-out client: there is no ADFS server here, so a sign-out is recorded
// and succeeds when it names a login.
using ralrero.infrastructure.Adfs.Models;
using ralrero.infrastructure.Adfs.ResourceServices.Interfaces;

namespace ralrero.infrastructure.Adfs.ResourceServices
{
    public class AdfsAuthResourceService : IAdfsAuthResourceService
    {
        public List<AdfsLogout> SignedOut { get; } = new List<AdfsLogout>();

        public Task<bool> SignOut(AdfsLogout logout)
        {
            if (string.IsNullOrEmpty(logout.Login))
            {
                return Task.FromResult(false);
            }
            lock (SignedOut)
            {
                SignedOut.Add(logout);
            }
            return Task.FromResult(true);
        }
    }
}
