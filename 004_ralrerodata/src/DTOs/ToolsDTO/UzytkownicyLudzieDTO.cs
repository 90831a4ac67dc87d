/*
 * A Uzytkownicy entity paired with a Ludzie entity; either may be null.
 */
using ralrero.data.Models;

namespace ralrero.data.DTOs.ToolsDTO
{
    public class UzytkownicyLudzieDTO
    {
        public Ludzie? Person { get; set; }
        public Uzytkownicy? User { get; set; }
    }
}
