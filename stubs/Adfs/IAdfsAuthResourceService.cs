// Stand-in for the ADFS sign-out client (ralrero.infrastructure.Adfs), which no part holds: the interface AuthService calls.
using ralrero.infrastructure.Adfs.Models;

namespace ralrero.infrastructure.Adfs.ResourceServices.Interfaces
{
    public interface IAdfsAuthResourceService
    {
        Task<bool> SignOut(AdfsLogout logout);
    }
}
