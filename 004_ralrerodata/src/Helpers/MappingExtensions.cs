using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InterpellationDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;

namespace ralrero.data;

/// <summary>
/// Mappings from entities to the DTOs that the services return.
/// </summary>
public static class MappingExtensions
{
    public static GroupItemDTO ToGroupDTO(this LudzieTypy group) => new()
    {
        id = group.Id,
        name = group.Nazwa,
        type = group.Typ,
        color = group.Kolor,
        has_sessions = group.Posiedzenia,
        session_default_name = group.NazwaPosiedzenia,
        session_default_place = group.MiejscePosiedzenia
    };

    public static PeopleDTO ToPeopleDTO(this Ludzie person) => new()
    {
        id = person.Id,
        first_name = person.Imie,
        last_name = person.Nazwisko
    };

    /// <summary>
    /// A contact that is also a user gets the address of its avatar, with imageVersion appended
    /// so that a browser fetches it anew.
    /// </summary>
    public static PeopleDTO ToPeopleDTO(this Ludzie person, bool isUser, string imageVersion)
    {
        var result = person.ToPeopleDTO();
        result.is_user = isUser;
        result.avatar = isUser ? $"https://ssl.ralrero.example/users/{person.Id}.jpg{imageVersion}" : null;
        return result;
    }

    /// <summary>
    /// The author is looked up among the given users by the answer's Uid.
    /// </summary>
    public static InterpellationResponseDTO ToInterpellationResponseDTO(this InterpelacjeOdpowiedzi response, IEnumerable<InterpellationUserDTO> users)
    {
        var author = users.FirstOrDefault(user => user.Lid == response.Uid);
        return new InterpellationResponseDTO
        {
            Id = response.Id,
            Body = response.Tresc,
            isPublic = response.Publiczny,
            Time = response.Czas,
            Author = author != null ? $"{author.Name} {author.Surname}" : null
        };
    }

    public static InterpellationTypesDTO ToInterpellationTypeDTO(this InterpelacjeTypy type) => new()
    {
        Id = type.Id,
        Name = type.Nazwa,
        Description = type.NazwaLong
    };

    public static GuestItemDTO ToGuestDTO(this GetGuest guest) => new()
    {
        uid = guest.id,
        first_name = guest.imie,
        last_name = guest.nazwisko,
        description = guest.nazwa,
        favourite = guest.ulubiony
    };

    /// <summary>
    /// The voting with the order that the request gives it, for an update of its order alone.
    /// </summary>
    public static Glosowanium ChangePosition(this SessionPointVotingBasicDTO voting, IEnumerable<SessionPointVotingBasicDTO> requested) => new()
    {
        Id = voting.Id!.Value,
        Kolejnosc = requested.First(item => item.Id == voting.Id).Order
    };
}
