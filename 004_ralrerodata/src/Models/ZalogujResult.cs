/*
 * Plain result shape that holds an outcome string, identifiers, names, a login count and time, and
 * a set of nullable feature flags and settings. Unlike ZalogujPin, it has no Keyless attribute.
 */
namespace ralrero.data.Models;

public class ZalogujResult
{
    public string wynik { get; set; }
    /// <summary>
    /// The flags are bool?, so null is a third state separate from false, and readers must choose
    /// how to treat it.
    /// </summary>
    public bool? informator { get; set; }
    public string imie { get; set; }
    public bool? advocem { get; set; }
    public int? wizyty { get; set; }
    public DateTime? ostatnie_logowanie { get; set; }
    public string nazwisko { get; set; }
    public int id { get; set; }
    public int lid { get; set; }
    public bool? komunikator { get; set; }
    public bool? komisje { get; set; }
    public string kod { get; set; }
    public bool? sesje { get; set; }
    public bool? zarzadzanie { get; set; }
    public bool? eksport { get; set; }
    public bool? wysylanie_plikow { get; set; }
    public bool? odbieranie_plikow { get; set; }
    public bool? import { get; set; }
    public bool? uprawnienia { get; set; }
    public string autokod { get; set; }
    /// <summary>
    /// Here rid and kid are nullable, while ZalogujPin declares them as plain int.
    /// </summary>
    public int? rid { get; set; }
    public int? kid { get; set; }
    public bool? wysylanie_interpelacji { get; set; }
    public bool? zarzadzanie_interpelacjami { get; set; }
    public bool? zarzadzanie_kontaktami { get; set; }
    public bool? przewodniczacy { get; set; }
    public bool? autolock_enable { get; set; }
    public int? autolock_interval { get; set; }
}
