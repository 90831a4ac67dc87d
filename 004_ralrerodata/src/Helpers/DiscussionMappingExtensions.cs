/*
 * Converts discussion query rows into DiscussionItemDTO objects, in a full form and a public form.
 * Each form also turns the row's short type code into a DiscussionTypeItemDTO that holds both the
 * numeric id and a display label. The caller passes isDicentis, which is copied straight onto each
 * DTO and is never read from the row.
 */
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.Models;


namespace ralrero.data.Helpers;

public static class DiscussionMappingExtensions
{
    public static DiscussionItemDTO ToDiscussionDTO(this GetDiscussionQuestionsVoices item, bool isDicentis) => new()
    {
        DiscussionId = item.id,
        IsCountdown = item.odliczaj,
        IsDicentis = isDicentis,
        Name = item.imie,
        Surname = item.nazwisko,
        Seconds = item.sekundy,
        UserId = item.uid,
        IsActive = item.aktywny,
        Type = ToDiscussionTypeDTO(item.typ),
        Function = item.nazwa,
        Start = item.start,
        End = item.koniec,
        HowManySecondsAgo = item.ile_sekund_temu,
        Camera = item.kamera,
        Microphone = item.mikrofon,
        Pglos = item.pglos,
        Gong = item.gong,
        TurnOff = item.wylacz
    };

    /// <summary>
    /// The public variant copies fewer fields, so Function, HowManySecondsAgo, Camera, Microphone,
    /// Gong and TurnOff stay at their default values.
    /// </summary>
    public static DiscussionItemDTO ToDiscussionPublicDTO(this GetDiscussionQuestionsVoicesPublic item, bool isDicentis) => new()
    {
        DiscussionId = item.id,
        IsCountdown = item.odliczaj,
        IsDicentis = isDicentis,
        Name = item.imie,
        Surname = item.nazwisko,
        Seconds = item.sekundy,
        UserId = item.uid,
        IsActive = item.aktywny,
        Type = ToDiscussionTypeDTO(item.typ),
        Start = item.start,
        End = item.koniec,
        Pglos = item.pglos
    };

    /// <summary>
    /// A null type throws InvalidOperationException at type.Value before any label is looked up;
    /// for example, type 3 gives Id 3 and Name "Ad Vocem".
    /// </summary>
    public static DiscussionTypeItemDTO ToDiscussionTypeDTO(short? type) => new()
    {
        Id = type.Value,
        Name = getDisscussionTypeName(type)
    };

    /// <summary>
    /// Codes outside 1–4 fall through the switch and get an empty label.
    /// </summary>
    private static string getDisscussionTypeName(int? type)
    {
        if (type.HasValue)
        {
            switch (type)
            {
                case 1:
                    return "Brak trybu";
                case 2:
                    return "Proszę o głos";
                case 3:
                    return "Ad Vocem";
                case 4:
                    return "Wniosek formalny";
            }
        }

        return string.Empty;
    }
}
