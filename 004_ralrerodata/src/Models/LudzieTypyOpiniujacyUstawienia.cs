/*
 * Partial model class in which Id and LudzieTypyId are required integers, while every other member
 * is nullable, so each can hold null rather than zero, false or an empty string.
 */
namespace ralrero.data.Models
{
    public partial class LudzieTypyOpiniujacyUstawienia
    {
        public int Id { get; set; }
        public int LudzieTypyId { get; set; }
        public int? SlownikKadencjiId { get; set; }
        public int? PunktSesjiId { get; set; }
        public int? PunktySesjiId { get; set; }
        public int? PunktAgendyId { get; set; }
        public int? Liczba { get; set; }
        public string? Opinia { get; set; }
        public int? Typ { get; set; }
        public bool? BoV { get; set; }
    }
}
