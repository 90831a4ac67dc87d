/*
 * Splits a free-text query into lowercase words and matches it against four kinds of records for
 * the current user's Kid: sessions, agenda points, people and announcements. Each source is
 * projected into SearchResultItemDTO, which holds the display payload, a type tag, a label and a
 * ResurceSearch array of the strings used for matching. An item matches when any query word
 * occurs, ignoring case, in any of its search strings. An empty query keeps every item, though
 * sessions are still capped at ten. The four sequences are joined in a fixed order: sessions,
 * points, people, announcements.
 */
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.DTOs.SearchDTO;
using ralrero.data.Services.Interfaces;

namespace ralrero.data.Services
{
    /// <summary>
    /// Search engine service class
    /// </summary>
    internal class SearchEngineService : BaseService, ISearchEngineService 
    {
        /// <summary>
        /// Dependency injection
        /// </summary>
        private readonly ISessionService _sessionService;

        /// <summary>
        /// Main constructor of search engine
        /// </summary>
        public SearchEngineService(IeSesjaRepository ralreRoRepository, IConfiguration configuration, IExecutionTimeMeasure measure, ISessionService sessionService) 
            : base(ralreRoRepository, configuration, measure)
        {
            _sessionService = sessionService;
        }

        /// <summary>
        /// Search action for main search window
        /// </summary>
        public async Task<IEnumerable<SearchResultItemDTO>> GetMainSearch(MainSearchRequestDTO request, UserDTO currentUser)
        {
            // The default is an empty sequence, so request.Any() is false in every search and all
            // filtering is skipped.
            var searchText = Enumerable.Empty<string>();

            if (request.SearchText != null)
            {
                // For example, "Rada  Miasta" becomes ["rada", "miasta"] because
                // RemoveEmptyEntries drops the gap. Whitespace-only text gives an empty array, so
                // it behaves like a null query.
                searchText = request.SearchText?.ToLowerInvariant().Split(" ", StringSplitOptions.RemoveEmptyEntries);
            }

            // Only the session search is awaited here. The other three searches, and the Concat
            // calls, are lazy and run when the caller enumerates the result.
            var output = (await InternalSessionSearch(searchText, currentUser))
                .Concat(InternalAgendaSearch(searchText, currentUser))
                .Concat(InternalPeopleSearch(searchText, currentUser))
                .Concat(InternalAnnouncementsSaerch(searchText, currentUser));

            return output;
        }

        /// <summary>
        /// Private method for searching data in "Sessions" resource
        /// </summary>
        private async Task<IEnumerable<SearchResultItemDTO>> InternalSessionSearch(IEnumerable<string> request, UserDTO currentUser)
        {
            // Takes the Lid values of GrupyBlokada rows whose Uid equals the user's Lid and passes
            // them to GetAllSessions as the blocked group ids.
            var blocked_groups_ids = _ralreRoRepository.GrupyBlokada
                .Where(x => x.Uid == currentUser.Lid)
                .Select(x => x.Lid)
                .AsEnumerable();

            // This is the name of the first active, visible user type for the client. It is used
            // as a fallback session name when NazwaPos is null, and an empty string is the final
            // fallback.
            var suggestSessionName = await _ralreRoRepository.LudzieTypies
                .Where(userType => 
                    userType.Kid == currentUser.Kid && userType.Aktywny == true && userType.Widoczny == true)
                .Select(userType => userType.NazwaPosiedzenia)
                .FirstOrDefaultAsync();

            // Sessions are sorted newest first by Czas. meeting_date adds the time parsed from
            // Godzina to Czas, so a midnight date with Godzina "10:30" becomes that date at 10:30.
            // A null Czas gives DateTime.MinValue plus the time. The number and the date are
            // stringified for matching, and DateTime.ToString() follows the current culture.
            var sessions = _ralreRoRepository.Sesjes
                .GetAllSessions(currentUser.Kid.Value, blocked_groups_ids)
                .OrderByDescending(session => session.Czas)
                .Select(session => new SessionDTO
                {
                    id = session.Id,
                    name = session.NazwaPos ?? suggestSessionName ?? string.Empty,
                    number = session.Numer,
                    signature = session.Sygnatura,
                    meeting_place = session.Miejsce,
                    meeting_date = session.Czas.GetValueOrDefault() + GetMeetingTime(session.Godzina),
                    end_meeting_date = session.KoniecPosiedzenia
                })
                .Select(session => new SearchResultItemDTO
                {
                    ResouceData = session,
                    ResourceType = SearchResourceType.Session,
                    ResourceName = "Sesje",
                    ResourceOrderBy = session.meeting_date,
                    ResurceSearch = new string[] 
                    { 
                        session.name ?? string.Empty, session.signature ?? string.Empty, session.number.ToString()?? string.Empty, 
                        session.meeting_place ?? string.Empty, session.meeting_date.ToString() ?? string.Empty
                    }
                })
                .AsEnumerable();

            // Any-of matching: the query "rada sesja" keeps a session whose name contains only
            // "Rada".
            if (request.Any())
            {
                // główne filtrowanie odbywa się tutaj
                sessions = sessions.Where(item =>
                    request.Any(searchItem =>
                        item.ResurceSearch.Where(search => search != null).Any(search =>
                            search.Contains(searchItem, StringComparison.InvariantCultureIgnoreCase))));
            }

            // The cap is applied after filtering, so the result is the ten newest matching
            // sessions. It also applies when there is no query.
            return sessions.Take(10);
        }

        /// <summary>
        /// Helper for setting correct time
        /// </summary>
        private static TimeSpan GetMeetingTime(string hour)
        {
            // A null, empty or ":" hour, or one that does not parse, leaves the time at zero,
            // which means midnight of the meeting date.
            TimeSpan output = TimeSpan.Zero;

            if (hour != null && hour.Length > 0 && hour != ":")
            {
                TimeSpan time;
                // For example, "9:15" parses to 9 hours 15 minutes, while "abc" fails and the
                // output stays zero.
                if (TimeSpan.TryParse(hour, out time))
                {
                    output = time;
                }
            }

            return output;
        }

        /// <summary>
        /// Private method for searching data in agenda
        /// </summary>
        private IEnumerable<SearchResultItemDTO> InternalAgendaSearch(IEnumerable<string> request, UserDTO currentUser)
        {
            // The rows are brought into memory, then DistinctBy keeps the first row per point Id,
            // so a point returned several times by GetByClient yields one result. Only the topic
            // (Temat) is searchable.
            var points = _ralreRoRepository.Punkties.GetByClient(currentUser.Kid.Value).AsEnumerable()
                .DistinctBy(point => point.point.Id)
                .Select(point => new SearchResultItemDTO
                {
                    ResouceData = new
                    {
                        PointId = point.point.Id,
                        PointName = point.point.Temat ?? string.Empty,
                        SesjaId = point.point.Sid,
                        SesjaName = point.session_name ?? string.Empty
                    },
                    ResourceType = SearchResourceType.Point,
                    ResourceName = "Punkty",
                    ResurceSearch = new string[] { point.point.Temat ?? string.Empty }
                });

            // Same any-word, case-insensitive rule as the session search.
            if (request.Any())
            {
                // filtrowanie
                points = points.Where(item =>
                    request.Any(searchItem =>
                        item.ResurceSearch.Where(search => search != null).Any(search =>
                            search.Contains(searchItem, StringComparison.InvariantCultureIgnoreCase))));
            }

            // Unlike sessions, points are neither capped nor ordered here.
            return points;
        }

        /// <summary>
        /// Private method for searching data in "People" resource
        /// </summary>
        private IEnumerable<SearchResultItemDTO> InternalPeopleSearch(IEnumerable<string> request, UserDTO currentUser)
        {
            // People for the Kid are deduplicated by Id. The payload carries phone, fax and
            // address, but only the first name, surname, Nazwa, title and email are searchable.
            var people = _ralreRoRepository.Ludzies.GetByCadence(currentUser.Kid.Value).AsEnumerable()
                .DistinctBy(person => person.Id)
                .Select(person => new SearchResultItemDTO
                {
                    ResouceData = new
                    {
                        PersonId = person.Id,
                        PersonName = person.Imie,
                        PersonSurname = person.Nazwisko,
                        PersonNazwa = person.Nazwa,
                        Phone = person.Telefon,
                        Fax = person.Fax,
                        Tytul = person.Tytul,
                        Email = person.Email,
                        Ulica = person.Ulica,
                        KodPocztowy = person.KodPocztowy,
                        Miasto = person.Miasto
                    },
                    ResourceType = SearchResourceType.Person,
                    ResourceName = "Ludzie",
                    ResurceSearch = new string[] 
                    { 
                        person.Imie ?? string.Empty, person.Nazwisko ?? string.Empty, person.Nazwa ?? string.Empty, 
                        person.Tytul ?? string.Empty, person.Email ?? string.Empty
                    }
                });

            // Same matching rule as the other sources.
            if (request.Any())
            {
                // filtrowanie
                people = people.Where(item =>
                    request.Any(searchItem =>
                        item.ResurceSearch.Where(search => search != null).Any(search =>
                            search.Contains(searchItem, StringComparison.InvariantCultureIgnoreCase))));
            }

            return people;
        }

        /// <summary>
        /// Private method for searching data in "Announcements" resource
        /// </summary>
        private IEnumerable<SearchResultItemDTO> InternalAnnouncementsSaerch(IEnumerable<string> request, UserDTO currentUser)
        {
            // MeetingDate stays null when Termin has no value. The title and content are the
            // searchable strings, with nulls replaced by empty strings.
            var announcement = _ralreRoRepository.Komunikaties
                .GetAll(currentUser.Kid.Value)
                .Select(announcement => new SearchResultItemDTO
                {
                    ResourceType = SearchResourceType.Announcement,
                    ResourceName = "Komunikaty",
                    ResouceData = new DTOs.MessageDTO.AnnouncementDTO
                    {
                        Id = announcement.Id,
                        Title = announcement.Temat ?? string.Empty,
                        Status = announcement.Status,
                        Description = announcement.Tresc ?? string.Empty,
                        MeetingDate = announcement.Termin.HasValue ? (DateTime?)announcement.Termin.Value : null
                    },
                    ResurceSearch = new string[] { announcement.Temat ?? string.Empty, announcement.Tresc?? string.Empty }
                })
                .AsEnumerable();

            if (request.Any())
            {
                // filtrowanie
                announcement = announcement.Where(item =>
                    request.Any(searchItem =>
                        item.ResurceSearch.Where(search => search != null).Any(search =>
                            search.Contains(searchItem, StringComparison.InvariantCultureIgnoreCase))));
            }

            // The result is returned without a cap or ordering.
            return announcement;
        }
    }
}
