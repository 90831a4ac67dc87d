/*
 * Holds Id, the NazwaPosiedzeniaDefault and NazwaGrupy strings, a nullable Sid, and two plain
 * integer keys, LudzieTypyId and PunktySesjiId.
 */
namespace ralrero.data.DTOs.SessionDTO
{
    public class LudzieTypySesjeGrupyDTO
    {
        public int Id { get; set; }
        public string? NazwaPosiedzeniaDefault { get; set; }
        public string? NazwaGrupy { get; set; }
        public int? Sid { get; set; }
        public int LudzieTypyId { get; set; }
        public int PunktySesjiId { get; set; }
    }
}
