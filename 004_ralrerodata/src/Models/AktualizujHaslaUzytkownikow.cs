using Microsoft.EntityFrameworkCore;

namespace ralrero.data.Models
{
    [Keyless]
    public partial class AktualizujHaslaUzytkownikow
    {
    }
}
