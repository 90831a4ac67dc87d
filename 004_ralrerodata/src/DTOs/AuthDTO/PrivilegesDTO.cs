/*
 * Lists access flags under snake_case names. Most are plain bools that default to false. The flags
 * import, mwc, wysylanie_interpelacji and wysylanie_plikow are nullable, so for them null is a
 * third state, distinct from false.
 */
namespace ralrero.data.DTOs.AuthDTO
{
    public class PrivilegesDTO
    {
        public bool advocem { get; set; }
        public bool eksport { get; set; }
        public bool? import { get; set; }
        public bool informator { get; set; }
        public bool komisje { get; set; }
        public bool komunikator { get; set; }
        public bool? mwc { get; set; }
        public bool odbieranie_plikow { get; set; }
        public bool przewodniczacy { get; set; }
        public bool sesje { get; set; }
        public bool uprawnienia { get; set; }
        public bool? wysylanie_interpelacji { get; set; }
        public bool? wysylanie_plikow { get; set; }
        public bool zarzadzanie { get; set; }
        public bool zarzadzanie_interpelacjami { get; set; }
        public bool zarzadzanie_kontaktami { get; set; }
    }
}
