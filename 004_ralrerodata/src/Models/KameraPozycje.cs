/*
 * Tied to RadyMiejskie and Kamery through nullable id and navigation pairs, which must agree with
 * each other. Pleft and Ptop are integer offsets that read 0 until set, and the row holds a set of
 * KameraPozycjeUzytkownicy links.
 */
using System.Collections.Generic;

namespace ralrero.data.Models;

public class KameraPozycje
{
    public int Id { get; set; }

    public int? CouncilId { get; set; }

    public virtual RadyMiejskie? Council { get; set; }

    public string Pozycja { get; set; } = null!;

    public string KameraIp { get; set; } = null!;

    public int? Overlay { get; set; }

    public string Nazwa { get; set; } = null!;

    public int Pleft { get; set; }

    public int Ptop { get; set; }

    public int? KameryId { get; set; }

    public virtual Kamery? Kamera { get; set; }

    public string? Kod { get; set; }


    /// <summary>
    /// Starts as an empty HashSet, so a new instance never has a null collection.
    /// </summary>
    public virtual ICollection<KameraPozycjeUzytkownicy> KameraPozycjeUzytkownicies { get; set; } = new HashSet<KameraPozycjeUzytkownicy>();
}
