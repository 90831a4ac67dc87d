using ralrero.data.Models;

namespace ralrero.data.DTOs.ToolsDTO
{
    public class UzytkownicyLudzieDTO
    {
        public ralrero.data.Models.Ludzie? Person { get; set; }
        public ralrero.data.Models.Uzytkownicy? User { get; set; }
    }
}
