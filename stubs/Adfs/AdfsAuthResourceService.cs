// Stand-in for the ADFS sign-out client: there is no ADFS server here, so a sign-out succeeds when
// it names a login.
using ralrero.infrastructure.Adfs.Models;
using ralrero.infrastructure.Adfs.ResourceServices.Interfaces;

namespace ralrero.infrastructure.Adfs.ResourceServices
{
    public class AdfsAuthResourceService : IAdfsAuthResourceService
    {
        public Task<bool> SignOut(AdfsLogout logout)
        {
            return Task.FromResult(!string.IsNullOrEmpty(logout.Login));
        }
    }
}
