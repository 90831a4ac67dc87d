/*
 * Builds downloadable Word documents from session data: agendas, session protocols, voting
 * summaries and reports, account and login sheets, presence lists, invitations and a session
 * metadata sheet. Each public export builds an HTML string one piece at a time through HtmlWrapper
 * calls. The data comes from the injected session, presence, voting and numbering services and
 * from repository sets read directly. The HTML then goes to ConvertHtmlToDocx, or to
 * ConvertHtmlPagesToDocx for multi-page invitations, which parse it into an in-memory OpenXML
 * package, add a header and footer from the client's stored images, and return the bytes. Every
 * public export returns a file name, the bytes and a content type, and on failure logs and
 * rethrows; the private section builders mostly log and return an empty string, so one failing
 * section leaves the rest of the document intact.
 */
using System.Text;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using ralrero.common.Services.Interfaces;
using ralrero.data.DTOs.GlobalDTO;
using ralrero.data.DTOs.InteractiveDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.DTOs.SettingsDTO.LogoSetting;
using ralrero.data.DTOs.VotingDTO;
using ralrero.data.Helpers;
using ralrero.data.Models;
using ralrero.data.Repositories.Interfaces;
using ralrero.data.Services.Interfaces;
using HtmlToOpenXml;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Logging;

namespace ralrero.data.Services;

/// <summary>
/// The repository (_ralreRoRepository) and timer (_measure) used throughout the methods are not
/// declared here; they come from BaseService, which receives them through the constructor. _measure
/// is one instance per service object, shared by every method that starts and stops it.
/// </summary>
public class SessionExportService : BaseService, ISessionExportService
{
    /// <summary>
    /// Collaborators assigned once in the constructor. _session supplies agenda trees and session
    /// metadata, _presence the presence lists, _voting voting data and result summaries,
    /// _pointNumbering the per-session numbering styles, and _userService receives the invitation
    /// header and footer.
    /// </summary>
    readonly ILogger<SessionExportService> _logger;
    readonly ISessionService _session;
    readonly IPresenceService _presence;
    readonly IVotingService _voting;
    readonly IStatementService _statement;
    readonly IPointNumbering _pointNumbering;
    readonly IUserService _userService;

    /// <summary>
    /// Repository, configuration and timer are passed to BaseService; every other dependency is
    /// kept in a readonly field for the export methods.
    /// </summary>
    public SessionExportService(ILogger<SessionExportService> logger,
        IeSesjaRepository ralreRoRepository,
        IConfiguration configuration,
        ISessionService session,
        IPresenceService presence,
        IVotingService voting,
        IStatementService statement,
        IUserService userService,
        IExecutionTimeMeasure measure,
        IPointNumbering pointNumbering) : base(ralreRoRepository, configuration, measure)
    {
        _logger = logger;
        _session = session;
        _presence = presence;
        _voting = voting;
        _statement = statement;
        _userService = userService;
        _pointNumbering = pointNumbering;
    }

    /// <summary>
    /// Advances an agenda counter only for a point that has no number of its own and is not hidden.
    /// Example: with counter 3, number "" and hidden false it returns 4; with number "3a", or with
    /// hidden true, it returns 3 again, so that point does not use up a position.
    /// </summary>
    static int counterIncrementForPointsNumbers(int counter, string? number, bool? hidden)
    {
        // hidden must be exactly false: a null hidden flag leaves the counter unchanged, the same
        // as a hidden point.
        if (string.IsNullOrEmpty(number) && hidden is not null && hidden is false) counter++;

        return counter;
    }
    /// <summary>
    /// Builds the agenda document: a title line describing the session, a fixed heading, and then
    /// the agenda tree walked to three levels, with one numbered line per point and an optional
    /// applicant/reporter line under it. Points deeper than the third level are not written.
    /// </summary>
    public async Task<(string, byte[], string)> ExportSessionAgendaToWord(int sessionId, UserDTO currentUser)
    {
        try
        {
            // The agenda tree, the session metadata and the numbering settings are three separate
            // awaited calls. All three must finish before the HTML is built, because the title
            // needs the metadata and every level needs the numbering.
            var sessionData = await _session.GetSessionByIdWithAgenda(sessionId, currentUser);

            var sessionMetaData = await _session.GetSessionMetadata(sessionId, currentUser);

            var pointNumbering = await _pointNumbering.GetPointNumbering(sessionId);

            var htmlResults = string.Empty;
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, GetSessionDescrioptionToExport(sessionMetaData.Session), true, false, false, 24, "Arial");
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, "Porządek obrad", true, false, false, 18, "Arial");

            // Top-level counter starting at 1. It goes up only through
            // counterIncrementForPointsNumbers, so numbered or hidden points keep the following
            // points' positions unchanged.
            int counter = 1;
            foreach (var point in sessionData.AgendaItems)
            {
                // CustomNumbering gets the display counter, the style for this depth, the depth
                // index (0 here, 1 and 2 below), and the point's own number, taken-off and hidden
                // flags. When IsNumbering is false every level falls back to the cyfryRzymskie
                // style rather than the configured FirstLevel, SecondLevel or ThirdLevel.
                htmlResults = HtmlWrapper.CustomNumbering(htmlResults, $"{point.name ?? string.Empty}", counter, pointNumbering.IsNumbering ? pointNumbering.FirstLevel : AgendaPointNumbering.cyfryRzymskie, 0, point.number, point.is_taken_off, point.is_hidden);
                counter = counterIncrementForPointsNumbers(counter, point.number, point.is_hidden);

                // The line is written when either name is present. If only one is set, the other
                // slot in the sentence is simply left blank.
                if (!string.IsNullOrEmpty(point.applicant_name) || !string.IsNullOrEmpty(point.reporter_name))
                    htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Wnioskodawca {point.applicant_name}, referuje {point.reporter_name}", false, false, false, 8, "Arial");

                if (point.children is not null && point.children.Any())
                {

                    // The second-level counter restarts at 1 under each parent. Two parents with
                    // three visible unnumbered children each therefore give children numbered 1 to
                    // 3 twice.
                    var levelSecondCounter = 1;
                    foreach (var childLevel2 in point.children)
                    {
                        htmlResults = HtmlWrapper.CustomNumbering(htmlResults, $"{childLevel2.name ?? string.Empty}", levelSecondCounter, pointNumbering.IsNumbering ? pointNumbering.SecondLevel : AgendaPointNumbering.cyfryRzymskie, 1, childLevel2.number, childLevel2.is_taken_off, childLevel2.is_hidden);
                        levelSecondCounter = counterIncrementForPointsNumbers(levelSecondCounter, childLevel2.number, childLevel2.is_hidden);

                        if (!string.IsNullOrEmpty(childLevel2.applicant_name) || !string.IsNullOrEmpty(childLevel2.reporter_name))
                            htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Wnioskodawca {childLevel2.applicant_name}, referuje {childLevel2.reporter_name}", false, false, false, 8, "Arial");

                        if (childLevel2.children is not null && childLevel2.children.Any())
                        {
                            // The third-level counter also restarts for every second-level parent
                            // and follows the same increment rule as the upper levels.
                            var levelThirdCounter = 1;
                            foreach (var childLevel3 in childLevel2.children)
                            {
                                htmlResults = HtmlWrapper.CustomNumbering(htmlResults, $"{childLevel3.name ?? string.Empty}", levelThirdCounter, pointNumbering.IsNumbering ? pointNumbering.ThirdLevel : AgendaPointNumbering.cyfryRzymskie, 2, childLevel3.number, childLevel3.is_taken_off, childLevel3.is_hidden);
                                levelThirdCounter = counterIncrementForPointsNumbers(levelThirdCounter, childLevel3.number, childLevel3.is_hidden);

                                if (!string.IsNullOrEmpty(childLevel3.applicant_name) || !string.IsNullOrEmpty(childLevel3.reporter_name))
                                    htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Wnioskodawca {childLevel3.applicant_name}, referuje {childLevel3.reporter_name}", false, false, false, 8, "Arial");
                            }
                        }
                    }
                }
            }

            // The bytes come from ConvertHtmlToDocx, which also adds the current user's client
            // header and footer images or their simple fallbacks.
            var contentType = "application/msword";
            return ($"Porzadek obrad.doc", ConvertHtmlToDocx(htmlResults, currentUser), contentType);
        }
        catch (Exception ex)
        {
            // The log entry carries the method name, and the bare throw rethrows the original
            // exception with its stack trace, so the caller decides how to report the failure.
            _logger.LogError(ex, nameof(ExportSessionAgendaToWord));
            throw;
        }
    }

    /// <summary>
    /// Builds the one-line agenda title. Example: number 7 with isNumberSession true gives "7 "
    /// followed by the name, " w dniu ", the meeting date as "dd MMMM yyyy" in the current culture,
    /// ", godz. " and meeting_time, then " w " and the place only when a place is set. A number of
    /// 0, or isNumberSession false, drops the leading number.
    /// </summary>
    private string GetSessionDescrioptionToExport(SessionMetadataDTO sessionMetadata)
    {
        var description = new StringBuilder();
        if (sessionMetadata.number != 0 && sessionMetadata.isNumberSession)
            description.Append($"{sessionMetadata.number} ");

        description.Append(sessionMetadata.name);
        description.Append(" w dniu ");
        description.Append(sessionMetadata.meeting_date.ToString("dd MMMM yyyy"));
        description.Append(", godz. ");
        description.Append(sessionMetadata.meeting_time);

        if (!string.IsNullOrEmpty(sessionMetadata.meeting_place))
        {
            description.Append(" w ");
            description.Append(sessionMetadata.meeting_place);
        }

        return description.ToString();
    }

    /// <summary>
    /// Protocol variant of the title. The number is formatted by CustomNumberingSession and only
    /// appears when a numbering format is set. A session with an end date is described as a date
    /// range, and neither the time nor the place is included, because the protocol writes those in
    /// lines of their own.
    /// </summary>
    private string GetSessionDescrioptionForProtocolToExport(SessionMetadataDTO sessionMetadata)
    {
        var description = new StringBuilder();
        if (sessionMetadata.number != 0 && sessionMetadata.isNumberSession && sessionMetadata.session_numbering_format is not null)
        {
            var number = string.Empty;
            description.Append($"{HtmlWrapper.CustomNumberingSession(number, sessionMetadata.number, sessionMetadata.session_numbering_format.Value)} ");
        }

        if (sessionMetadata.end_meeting_date is not null)
        {
            // This branch runs only when end_meeting_date is set, so the conditional access always
            // yields a formatted end date here.
            description.Append($"{sessionMetadata.name} w dniach {sessionMetadata.meeting_date.ToString("dd MMMM yyyy")} - {sessionMetadata.end_meeting_date?.ToString("dd MMMM yyyy")}");
        }
        else
        {
            description.Append($"{sessionMetadata.name} w dniu {sessionMetadata.meeting_date.ToString("dd MMMM yyyy")}");
        }

        return description.ToString();
    }

    /// <summary>
    /// Builds a single-voting summary straight from the request DTO: a heading, a rule, the
    /// subject, the detailed results from VotingResultPart, and the voting date. The file name
    /// carries data.gid.
    /// </summary>
    public async Task<(string, byte[], string)> ExportVotingSummaryToWord(CreateWordTOExportVotingResultsDTO data, UserDTO u)
    {
        try
        {
            string fontFamily = "Roboto";
            string contentType = "application/msword";
            string name = $"wyniki_glosowania_{data.gid}.docx";

            var htmlResults = string.Empty;
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, "Wyniki Głosowania", true, false, false, 16, fontFamily);
            htmlResults = $"{htmlResults}<hr>";
            htmlResults = $"{htmlResults}{Environment.NewLine}";
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Głosowano w sprawie: {data.name}", true, false, false, 14, fontFamily);

            // VotingResultPart takes the HTML built so far and returns it extended. Mode, gtype
            // and isPublic select the layout, and 10 is the font size used for its count and name
            // lines.
            htmlResults = await VotingResultPart(htmlResults, data.mode, data.gtype, data.isPublic, data.gid, fontFamily, 10);

            htmlResults = $"{htmlResults}{Environment.NewLine}";
            htmlResults = $"{htmlResults}{Environment.NewLine}";

            // data.date is inserted through its own string conversion, with no explicit format.
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Głosowanie z dnia: {data.date}", false, false, false, 8, fontFamily);

            return (name, ConvertHtmlToDocx(htmlResults, u), contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, nameof(ExportVotingSummaryToWord));
            throw;
        }
    }

    /// <summary>
    /// Builds the session protocol. It has a header block, the time and presence summary, and a
    /// guest list, then a nested numbered list of agenda points. Under each point come statements,
    /// question and discussion lists, voting results and resolution numbers, and the document ends
    /// with signature lines.
    /// </summary>
    public async Task<(string, byte[], string)> ExportSessionProtocolToWord(int sessionId, UserDTO currentUser)
    {
        try
        {
            var sessionData = await _session.GetSessionByIdWithAgenda(sessionId, currentUser);
            var sessionMetaData = await _session.GetSessionMetadata(sessionId, currentUser);
            var pointNumbering = await _pointNumbering.GetPointNumbering(sessionId);

            // Presence entries for the protocol supply both the attendee count and the attendee
            // list written below.
            var presenceItems = await _presence.GetPresencesForSessionProtocol(sessionId, currentUser);

            // Collects point ids from the first three levels of the agenda tree. Example: two top
            // points, three children under them and two grandchildren under one child give seven
            // ids. Concat keeps the sequence lazy, so it is evaluated when the statement query
            // runs.
            var agendaIds = sessionData.AgendaItems.Select(x => x.id);
            agendaIds = agendaIds.Concat(sessionData.AgendaItems.Where(x => x.children is not null).SelectMany(x => x.children!).Select(x => x.id));
            agendaIds = agendaIds.Concat(sessionData.AgendaItems.Where(x => x.children is not null).SelectMany(x => x.children!).Where(x => x.children is not null).SelectMany(x => x.children!).Select(x => x.id));

            // Loads statements attached to any of those points, skipping those with Status 0.
            // AsEnumerable keeps this a deferred sequence: each GetStatementsByAgenda call filters
            // it by one point id, and every enumeration runs the repository query again.
            var allStatements = _ralreRoRepository.Wypowiedzi.Where(x => x.Pid != null)
                .Where(x => agendaIds.Contains(x.Pid!.Value) && x.Status != 0).AsEnumerable();


            // The end time is the latest non-null Czas among the session's Punkties rows. If there
            // is none, endSessiontimeString is null and the sentence below gets an empty time
            // slot.
            var endSessiontime = _ralreRoRepository.Punkties.Where(x => x.Sid == sessionId && x.Czas != null).OrderByDescending(x => x.Czas).Select(x => x.Czas).FirstOrDefault();
            var endSessiontimeString = endSessiontime?.ToString("HH:mm");
            var fontFamily = "Arial";
            var contentType = "application/msword";
            var name = $"Protokół {sessionId}.docx";

            var htmlProtocol = string.Empty;
            // Header block: council name, the user type names joined with commas, the title, and
            // the protocol description from GetSessionDescrioptionForProtocolToExport.
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, sessionMetaData.CityCouncil.name, true, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, string.Join(", ", sessionMetaData.UserTypes.Select(item => item.name)), false, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, "Protokół", true, true, false, 18, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, GetSessionDescrioptionForProtocolToExport(sessionMetaData.Session), false, false, false, 12, fontFamily);
            if (!string.IsNullOrEmpty(sessionMetaData.Session.meeting_place))
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Miejsce posiedzenia: {sessionMetaData.Session.meeting_place}", false, false, false, 12, fontFamily);

            // A multi-day session gets a sentence naming both the start and the end dates. A
            // one-day session gets the same-day wording. Both take the start time from
            // meeting_time and the end time from the latest point time found above.
            if (sessionMetaData.Session.end_meeting_date is not null)
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Obrady rozpoczęto {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")} o godz. {sessionMetaData.Session.meeting_time}, a zakończono o godz. {endSessiontimeString} dnia {sessionMetaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", false, false, false, 12, fontFamily);
            else
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Obrady rozpoczęto {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")} o godz. {sessionMetaData.Session.meeting_time}, a zakończono o godz. {endSessiontimeString} tego samego dnia", false, false, false, 12, fontFamily);


            // Only entries with IsPresence true are counted, while AddUserPresence receives the
            // full presence list.
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"W posiedzeniu wzięło udział {presenceItems.Count(x => x.IsPresence)} członków", false, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, "Obecni:", false, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddUserPresence(htmlProtocol, presenceItems, 12, fontFamily);
            // GetSessionGuests returns an empty string when the session has no guest row, so
            // nothing is added in that case.
            htmlProtocol = $"{htmlProtocol}{await GetSessionGuests(sessionId, fontFamily)}"; //GOSCIE
            htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
            // Opens the numbered list that wraps all agenda points; it is closed after the loop.
            // Each child level opens and closes its own nested list only when children exist, so
            // every start call must stay paired with its end call.
            htmlProtocol = HtmlWrapper.GetNumberListStart(htmlProtocol);

            // Same counting rule as the agenda export: only visible points without their own
            // number advance the counter.
            var counter = 1;
            foreach (var point in sessionData.AgendaItems)
            {
                htmlProtocol = HtmlWrapper.CustomNumbering(htmlProtocol, $"{point.name ?? string.Empty}", counter, pointNumbering.IsNumbering ? pointNumbering.FirstLevel : AgendaPointNumbering.cyfryRzymskie, 0, point.number, point.is_taken_off, point.is_hidden);
                counter = counterIncrementForPointsNumbers(counter, point.number, point.is_hidden);

                // Unlike the agenda export, the protocol writes applicant and reporter as separate
                // lines, each only when that name is non-empty.
                if (!string.IsNullOrEmpty(point.applicant_name))
                    htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Wnioskodawca: {point.applicant_name}", false, false, false, 12, fontFamily);

                if (!string.IsNullOrEmpty(point.reporter_name))
                    htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Referuje: {point.reporter_name}", false, false, false, 12, fontFamily);

                // The four sections for a point always follow this order: statements, question and
                // discussion lists, votings, and resolutions. Each helper returns an empty string
                // on failure, so a point heading is never lost because one of its sections failed.
                htmlProtocol = $"{htmlProtocol}{GetStatementsByAgenda(allStatements.Where(x => x.Pid == point.id), fontFamily)}{Environment.NewLine}"; //WYPOWIEDZI

                htmlProtocol = $"{htmlProtocol}{await GetInquirersList(sessionId, point, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}"; //PYTAJACY

                htmlProtocol = $"{htmlProtocol}{await GetVotingsSummary(sessionId, point, currentUser, fontFamily)}{Environment.NewLine}"; //GLOSOWANIA

                // GetRegistersSummary is synchronous and reads resolutions for this point id
                // directly from the repository.
                htmlProtocol = $"{htmlProtocol}{GetRegistersSummary(sessionId, point, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}";//UCHWALY ZWIAZANE Z PUNKTEM

                // The nested list for second-level points is opened only when children exist and
                // is mirrored by the closing call after the child loop.
                if (point.children is not null && point.children.Any())
                {
                    var levelSecondCounter = 1;
                    htmlProtocol = HtmlWrapper.GetNumberListStart(htmlProtocol);
                    foreach (var childLevel2 in point.children)
                    {
                        // Second-level points use depth 1 and their own counter, which restarts at
                        // 1 for each top-level parent.
                        htmlProtocol = HtmlWrapper.CustomNumbering(htmlProtocol, $"{childLevel2.name ?? string.Empty}", levelSecondCounter, pointNumbering.IsNumbering ? pointNumbering.SecondLevel : AgendaPointNumbering.cyfryRzymskie, 1, childLevel2.number, childLevel2.is_taken_off, childLevel2.is_hidden);
                        levelSecondCounter = counterIncrementForPointsNumbers(levelSecondCounter, childLevel2.number, childLevel2.is_hidden);

                        if (!string.IsNullOrEmpty(childLevel2.applicant_name))
                            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Wnioskodawaca: {childLevel2.applicant_name}", false, false, false, 12, fontFamily);

                        if (!string.IsNullOrEmpty(childLevel2.reporter_name))
                            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Referuje: {childLevel2.reporter_name}", false, false, false, 12, fontFamily);

                        htmlProtocol = $"{htmlProtocol}{GetStatementsByAgenda(allStatements.Where(x => x.Pid == childLevel2.id), fontFamily)}{Environment.NewLine}"; //WYPOWIEDZI

                        htmlProtocol = $"{htmlProtocol}{await GetInquirersList(sessionId, childLevel2, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}"; //PYTAJACY

                        htmlProtocol = $"{htmlProtocol}{await GetVotingsSummary(sessionId, childLevel2, currentUser, fontFamily)}{Environment.NewLine}"; //GLOSOWANIA

                        htmlProtocol = $"{htmlProtocol}{GetRegistersSummary(sessionId, childLevel2, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}";//UCHWALY ZWIAZANE Z PUNKTEM

                        if (childLevel2.children is not null && childLevel2.children.Any())
                        {
                            var levelThirdCounter = 1;
                            // Third-level points get their own nested list, closed right after
                            // their loop, so three list starts can be open at once here.
                            htmlProtocol = HtmlWrapper.GetNumberListStart(htmlProtocol);
                            foreach (var childLevel3 in childLevel2.children)
                            {
                                htmlProtocol = HtmlWrapper.CustomNumbering(htmlProtocol, $"{childLevel3.name ?? string.Empty}", levelThirdCounter, pointNumbering.IsNumbering ? pointNumbering.ThirdLevel : AgendaPointNumbering.cyfryRzymskie, 2, childLevel3.number, childLevel3.is_taken_off, childLevel3.is_hidden);
                                levelThirdCounter = counterIncrementForPointsNumbers(levelThirdCounter, childLevel3.number, childLevel3.is_hidden);

                                if (!string.IsNullOrEmpty(childLevel3.applicant_name))
                                    htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Wnioskodawaca: {childLevel3.applicant_name}", false, false, false, 12, fontFamily);

                                if (!string.IsNullOrEmpty(childLevel3.reporter_name))
                                    htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Referuje: {childLevel3.reporter_name}", false, false, false, 12, fontFamily);

                                htmlProtocol = $"{htmlProtocol}{GetStatementsByAgenda(allStatements.Where(x => x.Pid == childLevel3.id), fontFamily)}{Environment.NewLine}"; //WYPOWIEDZI

                                htmlProtocol = $"{htmlProtocol}{await GetInquirersList(sessionId, childLevel3, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}"; //PYTAJACY

                                htmlProtocol = $"{htmlProtocol}{await GetVotingsSummary(sessionId, childLevel3, currentUser, fontFamily)}{Environment.NewLine}"; //GLOSOWANIA

                                htmlProtocol = $"{htmlProtocol}{GetRegistersSummary(sessionId, childLevel3, currentUser, sessionMetaData, fontFamily)}{Environment.NewLine}";//UCHWALY ZWIAZANE Z PUNKTEM
                            }
                            // Closes the third-level list opened before the grandchild loop.
                            htmlProtocol = HtmlWrapper.GetNumberListEnd(htmlProtocol);
                        }
                    }
                    // Closes the second-level list. It runs only inside the children branch,
                    // matching its start call.
                    htmlProtocol = HtmlWrapper.GetNumberListEnd(htmlProtocol);
                }
            }

            // Closes the outermost numbered list opened before the agenda loop.
            htmlProtocol = HtmlWrapper.GetNumberListEnd(htmlProtocol);
            // Signature block: a chair label, the council name, and the preparer taken from the
            // current user's Name.
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, "Przewodniczący", false, true, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{sessionMetaData.CityCouncil.name}", false, true, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Przygotował: {currentUser.Name}", false, false, false, 12, fontFamily);

            return (name, ConvertHtmlToDocx(htmlProtocol, currentUser), contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, nameof(ExportSessionProtocolToWord));
            throw;
        }
    }

    /// <summary>
    /// Returns the guest block for a session, or an empty string when there is no guest row or
    /// anything fails.
    /// </summary>
    private async Task<string> GetSessionGuests(int sessionId, string fontFamily)
    {
        try
        {
            // The existence check comes first, because FirstAsync below throws on an empty result.
            if (!await _ralreRoRepository.SesjeGoscie.AnyAsync(item => item.Sid == sessionId))
                return string.Empty;

            var resultText = string.Empty;
            // Only the first SesjeGoscie row for the session is used. Its Goscie text is split on
            // carriage returns, and each piece becomes one line inside the dotted list; for
            // example "A\rB" gives two entries. AsNoTracking keeps the read out of the context's
            // change tracking.
            var results = (await _ralreRoRepository.SesjeGoscie.AsNoTracking().Where(item => item.Sid == sessionId).FirstAsync()).Goscie.Split("\r");

            if (!results.Any()) return string.Empty;

            resultText = HtmlWrapper.AddParagraph(resultText, "Lista gości na posiedzeniu", true, false, true, 12, fontFamily);
            resultText = HtmlWrapper.GetDottedListStart(resultText);
            resultText = $"{resultText}{string.Join(Environment.NewLine, results)}{Environment.NewLine}";
            resultText = HtmlWrapper.GetDottedListEnd(resultText);
            return resultText;
        }
        catch (Exception ex)
        {
            // Any error, including a null Goscie value, is logged with its message and yields an
            // empty block, so the protocol carries on without guests.
            _logger.LogError(ex, $"GetSessionGuests() -> {ex.Message}");
            return string.Empty;
        }
    }
    /// <summary>
    /// Builds two lists for one agenda point from the same stored procedure. dt 2 fills the
    /// question askers block and dt 1 fills the discussion block. Each call sits in its own try, so
    /// if one fails the other block is still returned; the outer catch is a final fallback to an
    /// empty string.
    /// </summary>
    private async Task<string> GetInquirersList(int sessionId, AgendaDTO pointData, UserDTO currentUser, SessionComplexMetadataDTO sessionMetaData, string fontFamily)
    {
        try
        {
            string resultText = string.Empty;
            try
            {
                // Trace entry written before the procedure call, naming the procedure, the point
                // id and the dt value.
                _logger.LogTrace($"protokol_lista_pytajacych_new, {pointData.id}  2");
                // The procedure gets pid and dt by name. Each result row gives imie, nazwisko, an
                // optional nazwa and a typ.
                var inquierList = _ralreRoRepository.ProtocolInquirersList.ExecuteStoredProcedureWithResults("protokol_lista_pytajacych_new", new Dictionary<string, object>
                {
                    {"pid", pointData.id},
                    {"dt", 2},
                });

                if (inquierList is not null && inquierList.Any())
                {
                    resultText = HtmlWrapper.AddParagraph(resultText, "Pytania zadali:", true, false, true, 12, fontFamily);
                    resultText = HtmlWrapper.GetDottedListStart(resultText);
                    // Each row becomes a list item reading first name, last name and nazwa in
                    // parentheses. An empty nazwa leaves a trailing space, and typ 3 appends the
                    // Ad Vocem suffix; for example, with no nazwa and typ 3 the text is the two
                    // names, two spaces and " - (Ad Vocem)".
                    var listItems = inquierList.ToList().Select(item =>
                    {
                        var builder = new StringBuilder();
                        var extra = !string.IsNullOrEmpty(item.nazwa) ? $"({item.nazwa})" : "";
                        builder.Append($"{item.imie} {item.nazwisko} {extra}");
                        if (item.typ == 3)
                            builder.Append(" - (Ad Vocem)");

                        // GetListItem is given an empty string as its first argument, so each call
                        // yields one standalone item; the items are then joined with newlines
                        // between the dotted list start and end.
                        return HtmlWrapper.GetListItem(string.Empty, builder.ToString(), 12, fontFamily);
                    }).ToList();
                    resultText = $"{resultText}{string.Join(Environment.NewLine, listItems)}{Environment.NewLine}";
                    resultText = HtmlWrapper.GetDottedListEnd(resultText);
                }
            }
            catch (Exception ex)
            {
                // A failure of the dt 2 call is logged with the point id and skipped; resultText
                // keeps whatever it already held.
                _logger.LogError(ex, $"protokol_lista_pytajacych_new {pointData.id} 2");
            }

            try
            {
                // The discussion list has the same shape as the question list, with its own
                // heading, and is appended after it.
                var inquierListDiscutants = _ralreRoRepository.ProtocolInquirersList.ExecuteStoredProcedureWithResults("protokol_lista_pytajacych_new", new Dictionary<string, object>
                {
                    {"pid", pointData.id},
                    {"dt", 1},
                });

                if (inquierListDiscutants is not null && inquierListDiscutants.Any())
                {
                    resultText = HtmlWrapper.AddParagraph(resultText, "W dyskusji wzięli udział:", true, false, true, 12, fontFamily);
                    resultText = HtmlWrapper.GetDottedListStart(resultText);
                    var listItems = inquierListDiscutants.ToList().Select(item =>
                    {
                        var builder = new StringBuilder();
                        var extra = !string.IsNullOrEmpty(item.nazwa) ? $"({item.nazwa})" : "";
                        builder.Append($"{item.imie} {item.nazwisko} {extra}");
                        if (item.typ == 3)
                            builder.Append(" - (Ad Vocem)");

                        return HtmlWrapper.GetListItem(string.Empty, builder.ToString(), 12, fontFamily);
                    }).ToList();
                    resultText = $"{resultText}{string.Join(Environment.NewLine, listItems)}{Environment.NewLine}";
                    resultText = HtmlWrapper.GetDottedListEnd(resultText);
                }
            }
            catch (Exception ex)
            {
                _logger.LogError(ex, $"protokol_lista_pytajacych_new {pointData.id} 1");
            }


            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetInquirersList() -> {ex.Message}");
            return string.Empty;
        }
    }

    /// <summary>
    /// Renders the statements for one point: a label, then for each statement a line with its Id
    /// and author name followed by a paragraph with its text. An empty sequence returns an empty
    /// string at once.
    /// </summary>
    private string GetStatementsByAgenda(IEnumerable<Wypowiedzi> statements, string fontFamily)
    {
        try
        {
            var resultText = string.Empty;
            if (!statements.Any()) return resultText;

            // Author ids are collected first so that one query loads every matching Ludzies row.
            // Names are then matched in memory for each statement.
            var ids = statements.Select(x => x.Autor).ToList();
            var users = _ralreRoRepository.Ludzies.Where(x => ids.Contains(x.Id)).ToList();

            resultText = HtmlWrapper.AddParagraph(resultText, "Wypowiedzi:", false, false, false, 12, fontFamily);
            resultText = $"{resultText}{Environment.NewLine}";
            foreach (var item in statements)
            {
                // An author id with no matching person gives null, and the null-conditional access
                // leaves both name parts blank rather than throwing.
                var user = users.Where(x => x.Id == item.Autor).Select(x => new { x.Imie, x.Nazwisko }).FirstOrDefault();
                resultText = HtmlWrapper.AddParagraph(resultText, $"Wypowiedź nr {item.Id.ToString()}. Autor: {user?.Imie} {user?.Nazwisko}", false, false, false, 12, fontFamily);
                resultText = HtmlWrapper.AddParagraph(resultText, item.Tresc, false, false, false, 12, fontFamily);
            }
            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetStatementsByAgenda() -> {ex.Message}");
            return string.Empty;
        }
    }

    /// <summary>
    /// Lists the resolutions linked to one agenda point, one line each, in the order ByAgendaId
    /// returns them.
    /// </summary>
    private string GetRegistersSummary(int sessionId, AgendaDTO pointData, UserDTO currentUser, SessionComplexMetadataDTO sessionMetaData, string fontFamily)
    {
        try
        {
            var resultText = string.Empty;
            var resolutions = _ralreRoRepository.Uchwalies.ByAgendaId(pointData.id);
            foreach (var item in resolutions)
            {
                // A resolution with a null or zero Numer gets a fixed not-adopted sentence and no
                // number line.
                if (item.Numer is null || item.Numer == 0)
                {
                    resultText = HtmlWrapper.AddParagraph(resultText, "Uchwała nie została podjęta.", false, false, false, 12, fontFamily);
                    continue;
                }

                // The session part of the number uses CustomNumberingSession when numbering is on
                // and a format is set; otherwise it is the plain session number, which can be "0".
                // Example: session number 12 with no format and Numer 3 gives "Uchwała nr 12/3/"
                // followed by the meeting date's year.
                var numberValue = string.Empty;
                if (sessionMetaData.Session.number != 0 && sessionMetaData.Session.isNumberSession && sessionMetaData.Session.session_numbering_format is not null)
                    numberValue = HtmlWrapper.CustomNumberingSession(numberValue, sessionMetaData.Session.number, sessionMetaData.Session.session_numbering_format.Value);
                else
                    numberValue = sessionMetaData.Session.number.ToString();

                resultText = HtmlWrapper.AddParagraph(resultText, $"Uchwała nr {numberValue}/{item.Numer}/{sessionMetaData.Session.meeting_date.Year}", true, false, false, 12, fontFamily);
            }
            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetRegistersSummary() -> {ex.Message}");
            return string.Empty;
        }
    }

    /// <summary>
    /// Renders the finished votings of one agenda point. Only votings with Status 3 are read, and
    /// only those whose loaded GType is 3 or 4 are written; each voting is fetched and formatted on
    /// its own.
    /// </summary>
    private async Task<string> GetVotingsSummary(int sessionId, AgendaDTO pointData, UserDTO currentUser, string fontFamily)
    {
        try
        {
            // The shared timer starts here and stops in finally, so the elapsed time is logged on
            // every exit, including the early empty return and failures.
            _measure.Start();

            var resultText = string.Empty;
            // A point with no votings returns an empty string; the finally block still runs and
            // logs the time.
            if (pointData.votings is null || !pointData.votings.Any()) return string.Empty;

            foreach (var voting in pointData.votings.Where(item => item.Status == 3))
            {
                try
                {
                    // GetVotingDataForInteractive needs the voting Id and the user's Rid and Kid.
                    // A null in any of them makes .Value throw InvalidOperationException, which
                    // the inner catch swallows, so that voting is skipped without a log entry.
                    var votingData = await _voting.GetVotingDataForInteractive(sessionId, pointData.id, voting.Id!.Value, currentUser.Rid!.Value, currentUser.Kid!.Value);
                    if (votingData is null) continue;
                    if (votingData.GType != 3 && votingData.GType != 4) continue;// Endorsment

                    // The heading wording depends on IsApplication; the voting name follows as a
                    // plain paragraph, then the results heading.
                    resultText = HtmlWrapper.AddParagraph(resultText, votingData.IsApplication ? "Głosowano wniosek w sprawie" : "Głosowano w sprawie", true, false, true, 12, fontFamily);
                    resultText = HtmlWrapper.AddParagraph(resultText, votingData.Name, false, false, false, 12, fontFamily);
                    resultText = HtmlWrapper.AddParagraph(resultText, "Wyniki głosowania", true, false, true, 12, fontFamily);
                    // Detail lines use size 12 here; Mode.Id must be non-null or this voting is
                    // skipped by the inner catch.
                    resultText = await VotingResultPart(resultText, votingData.Mode.Id!.Value, votingData.GType, votingData.IsPublic, voting.Id!.Value, fontFamily, 12);

                    resultText = $"{resultText}{Environment.NewLine}";
                }
                catch (Exception) { }
            }
            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetVotingsSummary() -> {ex.Message}");
            return string.Empty;
        }
        finally
        {
            _measure.Stop();
            _logger.LogInformation($"Execution time {_measure.ToString()}");
        }
    }

    /// <summary>
    /// Variant used by the voting report. Each finished voting of type 3 or 4 becomes one list item
    /// with the question wording, its name and its result time, followed by results with size 9
    /// detail lines. Failures of a single voting are logged and that voting is skipped.
    /// </summary>
    private async Task<string> GetVotingsSummaryOrderedList(int sessionId, AgendaDTO pointData, UserDTO currentUser, string fontFamily)
    {
        try
        {
            // Uses the same shared timer as GetVotingsSummary; the two are never running at the
            // same moment within one call chain because each is awaited in turn.
            _measure.Start();

            var resultText = string.Empty;
            if (pointData.votings is null || !pointData.votings.Any()) return string.Empty;

            foreach (var voting in pointData.votings.Where(item => item.Status == 3))
            {
                try
                {
                    var votingData = await _voting.GetVotingDataForInteractive(sessionId, pointData.id, voting.Id!.Value, currentUser.Rid!.Value, currentUser.Kid!.Value);
                    if (votingData is null) continue;
                    if (votingData.GType != 3 && votingData.GType != 4) continue;// Endorsment

                    var questionType = votingData.IsApplication ? "Głosowano wniosek w sprawie" : "Głosowano w sprawie";

                    // The custom format prints the quoted text literally between the date and the
                    // hour. A null ResultTimestamp leaves the end of the item blank.
                    resultText = HtmlWrapper.GetListItem(resultText, $"{questionType} {votingData.Name} {votingData.ResultTimestamp?.ToString("dd MMMM yyyy, 'godz.' HH:mm")}", 12, fontFamily, isClosed: true);
                    resultText = HtmlWrapper.AddParagraph(resultText, "Wyniki głosowania", true, false, true, 12, fontFamily);
                    resultText = await VotingResultPart(resultText, votingData.Mode.Id!.Value, votingData.GType, votingData.IsPublic, voting.Id!.Value, fontFamily, 9);

                    resultText = $"{resultText}{Environment.NewLine}";
                }
                catch (Exception ex)
                {
                    _logger.LogError(ex, $"GetVotingsSummaryOrderedList:voting");
                }
            }
            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetVotingsSummaryOrderedList() -> {ex.Message}");
            return string.Empty;
        }
        finally
        {
            _measure.Stop();
            _logger.LogInformation($"Execution time {_measure.ToString()}");
        }
    }
    /// <summary>
    /// Appends the results of one voting to the HTML passed in as r and returns the extended
    /// string. fontSize applies only to the count and name lines; the option labels and headings
    /// stay at 12.
    /// </summary>
    private async Task<string> VotingResultPart(string r, int mode, int gtype, bool isPublic, int votingId, string fontFamily, int fontSize)
    {
        try
        {
            var resultText = r;

            // One call returns the option summaries, the excluded users and the per-user answers
            // used by every section below.
            var votingResults = await _voting.GetVotingSummaryResults(votingId, mode, isPublic, gtype);

            var optionsSummary = votingResults.options;

            // Presence registration votings list each option on its own line. The three special
            // option labels get their bare count, and every other option gets a breakdown of for,
            // against and abstain; for example For 5, Against 1, Abstain 0 gives "TAK: 5, NIE: 1,
            // WSTRZYMUJĘ SIĘ: 0".
            if (gtype == (int)VotingGType.PresenceRegistration)
            {
                foreach (var votingOption in optionsSummary)
                {
                    resultText = HtmlWrapper.AddParagraph(resultText, $"{votingOption.Option}", false, false, false, 12, fontFamily);

                    // The match is an exact, case-sensitive comparison on the option text, so any
                    // other spelling falls through to the breakdown branch.
                    if (votingOption.Option == "NIEOBECNI" || votingOption.Option == "NIEOBECNY" || votingOption.Option == "BRAK GŁOSU")
                        resultText = HtmlWrapper.AddParagraph(resultText, $"{votingOption.Count.ToString()}", false, false, false, fontSize, fontFamily);
                    else
                    {
                        var votingSpecialResponse = $"{GetSpecialVotingAnswer((int)SpecialVotingOptions.For)}: {votingOption.For}, {GetSpecialVotingAnswer((int)SpecialVotingOptions.Against)}: {votingOption.Against}, {GetSpecialVotingAnswer((int)SpecialVotingOptions.Abstain)}: {votingOption.Abstain}";
                        resultText = HtmlWrapper.AddParagraph(resultText, $"{votingSpecialResponse}", false, false, false, fontSize, fontFamily);
                    }
                }
            }
            else
            {
                // Other voting types get one paragraph listing each option with its count.
                // Example: options ZA 10, PRZECIW 2 and WSTRZYMUJĘ SIĘ 1 give "ZA: 10, PRZECIW: 2,
                // WSTRZYMUJĘ SIĘ: 1".
                var resultsList = new List<string>();
                foreach (var votingOption in optionsSummary)
                    resultsList.Add($"{votingOption.Option}: {votingOption.Count}");

                resultText = HtmlWrapper.AddParagraph(resultText, string.Join(", ", resultsList), false, false, false, 12, fontFamily);
            }

            var votingExcluded = votingResults.excluded_users;

            // The excluded members section is written only when the list is non-null and has at
            // least one entry; names are joined with commas.
            if (votingExcluded is not null && votingExcluded.Count > 0)
            {
                resultText = $"{resultText}{Environment.NewLine}";
                resultText = HtmlWrapper.AddParagraph(resultText, "Wyłączenia z głosowania:", false, false, false, 12, fontFamily);

                var memberNamesExcluded = votingExcluded.Select(x => $"{x.FirstName} {x.LastName}").ToList();
                resultText = HtmlWrapper.AddParagraph(resultText, $"{string.Join(", ", memberNamesExcluded)}", false, false, false, fontSize, fontFamily);
            }

            // Public votings also get named results. Under each option's "Option (Count)" line
            // come the members whose ResponseId equals that option's Id.
            if (isPublic)
            {
                resultText = $"{resultText}{Environment.NewLine}";
                resultText = HtmlWrapper.AddParagraph(resultText, "Wyniki imienne", false, false, true, 12, fontFamily);
                foreach (var item in optionsSummary)
                {
                    resultText = HtmlWrapper.AddParagraph(resultText, $"{item.Option} ({item.Count})", false, false, false, 12, fontFamily);
                    var votingUsers = votingResults.users.Where(x => x.ResponseId == item.Id).ToList();
                    if (gtype == (int)VotingGType.PresenceRegistration)
                    {
                        // For presence registration, the special options list names only. Other
                        // options add each member's own answer label; a null Option on any such
                        // user makes .Value throw and sends the whole method to its catch.
                        if (votingUsers is not null && votingUsers.Count > 0)
                        {

                            if (item.Option == "NIEOBECNI" || item.Option == "NIEOBECNY" || item.Option == "BRAK GŁOSU")
                            {
                                var memberNames = votingUsers.Where(x => x.ResponseId == item.Id).Select(x => $"{x.FirstName} {x.LastName}").ToList();
                                resultText = HtmlWrapper.AddParagraph(resultText, $"{string.Join(", ", memberNames)}", false, false, false, fontSize, fontFamily);
                            }
                            else
                            {
                                var memberNames = votingUsers.Where(x => x.ResponseId == item.Id).Select(x => $"{x.FirstName} {x.LastName} ({GetSpecialVotingAnswer(x.Option!.Value)})").ToList();
                                resultText = HtmlWrapper.AddParagraph(resultText, $"{string.Join(", ", memberNames)}", false, false, false, fontSize, fontFamily);
                            }
                        }
                    }
                    else
                    {
                        // For other types the names are listed plainly, and the name paragraph is
                        // left out when nobody chose that option.
                        var memberNames = votingUsers.Select(x => $"{x.FirstName} {x.LastName}").ToList();
                        if (memberNames is not null && memberNames.Count > 0)
                        {
                            resultText = HtmlWrapper.AddParagraph(resultText, $"{string.Join(", ", memberNames)}", false, false, false, fontSize, fontFamily);
                        }
                    }
                }
            }
            return resultText;
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"GetVotingsSummary() -> {ex.Message}");
            return string.Empty;
        }
    }

    /// <summary>
    /// Maps the three SpecialVotingOptions values to their answer labels. Any other value gives an
    /// empty string, so an unknown answer shows as empty parentheses after a name.
    /// </summary>
    private string GetSpecialVotingAnswer(int elem)
    {
        switch (elem)
        {
            case (int)SpecialVotingOptions.For:
                return "TAK";
            case (int)SpecialVotingOptions.Against:
                return "NIE";
            case (int)SpecialVotingOptions.Abstain:
                return "WSTRZYMUJĘ SIĘ";
            default:
                return "";
        }
    }

    /// <summary>
    /// Picks answer labels by mode: PublicYesNo uses the yes/no set and every other mode uses the
    /// for/against set. NoVote has one fixed label, and every unmatched answer value, including
    /// unknown codes, is reported with the absent label.
    /// </summary>
    private string GetStringAnswer(short answer, int mode)
    {
        var forString = mode == (int)VotingMode.PublicYesNo ? "TAK" : "ZA";
        var againstString = mode == (int)VotingMode.PublicYesNo ? "NIE" : "PRZECIW";
        var abstainString = mode == (int)VotingMode.PublicYesNo ? "NIE WIEM" : "WSTRZYMUJĘ SIĘ";
        var noVoteString = "BRAK GŁOSU";
        var absentString = "NIEOBECNI";

        switch (answer)
        {
            case (int)VotingResponseType.For:
                return forString;
            case (int)VotingResponseType.Against:
                return againstString;
            case (int)VotingResponseType.Abstain:
                return abstainString;
            case (int)VotingResponseType.NoVote:
                return noVoteString;
            default:
                return absentString;
        }
    }

    /// <summary>
    /// DEPRECIATED MODEL - DO NOT USE!
    /// </summary>
    [Obsolete("depreciated")]
    private byte[] ConvertHtmlToDocxWithTextFooter(string html)
    {

        // Builds a single document with a fixed text footer held in a footer part registered under
        // the id r98. The footer reference is inserted at the start of the section properties.
        using (MemoryStream generatedDocument = new MemoryStream())
        {
            using (WordprocessingDocument package = WordprocessingDocument.Create(generatedDocument,
            WordprocessingDocumentType.Document))
            {
                // A newly created package has no main document part, so this branch adds one and
                // saves an empty Document with a Body before the converter and the body lookup
                // need them.
                MainDocumentPart mainPart = package.MainDocumentPart;
                if (mainPart == null)
                {
                    mainPart = package.AddMainDocumentPart();

                    new Document(new Body()).Save(mainPart);
                }

                // HtmlConverter turns the HTML into OpenXML elements bound to this main part; the
                // loop appends them to the body in order.
                HtmlConverter converter = new HtmlConverter(mainPart);
                Body body = mainPart.Document.Body;
                var paragraphs = converter.Parse(html);

                for (int i = 0; i < paragraphs.Count; i++)
                    body.Append(paragraphs[i]);


                // The id given to the new footer part is the one the FooterReference below points
                // to; the two strings must stay equal or Word cannot resolve the footer.
                FooterPart footPart1 = mainPart.AddNewPart<FooterPart>("r98");

                Footer footer1 = new Footer();
                Paragraph paraFooterFirst = new Paragraph();
                Run runFirstFooter2 = new Run();

                Text txtFirstFooter2 = new Text();
                txtFirstFooter2.Text = "Przygotowano przy pomocy programu ralreRo.pl";
                runFirstFooter2.Append(txtFirstFooter2);
                paraFooterFirst.Append(runFirstFooter2);
                footer1.Append(paraFooterFirst);

                footPart1.Footer = footer1;


                // Produce Footer
                var sectionProperties = mainPart.Document.Body.Descendants<SectionProperties>().FirstOrDefault();

                // When the parsed content has no section properties, a new one is appended after
                // the content, which leaves it as the last child of the body.
                if (sectionProperties == null)
                {
                    sectionProperties = new SectionProperties();
                    mainPart.Document.Body.Append(sectionProperties);
                }


                FooterReference footerReference = new FooterReference()
                { Type = HeaderFooterValues.Default, Id = "r98" };

                // Index 0 puts the footer reference ahead of any other section property children,
                // as the OOXML schema expects header and footer references to come first.
                sectionProperties.InsertAt(footerReference, 0);

                mainPart.Document.Save();
            }

            // ToArray runs after the package's using block has closed, so every part has been
            // written to the stream before the bytes are copied.
            return generatedDocument.ToArray();
        }
    }

    /// <summary>
    /// Builds one document from several HTML pages in order. A page-break paragraph goes between
    /// consecutive pages, every parsed paragraph gets zero spacing before and after, and the client
    /// header and footer are attached as in ConvertHtmlToDocx.
    /// </summary>
    private byte[] ConvertHtmlPagesToDocx(List<string> html_list, UserDTO u)
    {
        try
        {
            using (MemoryStream generatedDocument = new MemoryStream())
            {
                using (WordprocessingDocument package = WordprocessingDocument.Create(generatedDocument,
                WordprocessingDocumentType.Document))
                {
                    // A new package has no main part yet, so one is added with an empty body
                    // before parsing starts.
                    MainDocumentPart mainPart = package.MainDocumentPart;
                    if (mainPart == null)
                    {
                        mainPart = package.AddMainDocumentPart();

                        new Document(new Body()).Save(mainPart);
                    }

                    // One converter is reused for every page, so all pages share the same main
                    // part.
                    HtmlConverter converter = new HtmlConverter(mainPart);

                    Body body = mainPart.Document.Body;

                    // html_list must not be empty, since Last throws on an empty list;
                    // ExportSessionInvitationToWord calls this only with at least one page.
                    var last = html_list.Last();

                    foreach (var html in html_list)
                    {
                        var paragraphs = converter.Parse(html);

                        for (int i = 0; i < paragraphs.Count; i++)
                        {
                            body.Append(paragraphs[i]);

                            // After the last element of each page except the final one, an empty
                            // paragraph with PageBreakBefore is appended so the next page starts
                            // on a new sheet. The test compares strings by value, so a page whose
                            // HTML equals the last page's text gets no break either.
                            if (i == paragraphs.Count - 1 && last != html)
                            {
                                var paragraph = new Paragraph();
                                if (paragraph.ParagraphProperties == null)
                                    paragraph.ParagraphProperties = new ParagraphProperties();

                                paragraph.ParagraphProperties.PageBreakBefore = new PageBreakBefore();
                                body.Append(paragraph);
                            }

                            // Zero before and after spacing with automatic line rule is set on
                            // every parsed Paragraph; tables and other element types keep their
                            // own spacing.
                            var paragraphSpace = new SpacingBetweenLines() { LineRule = LineSpacingRuleValues.Auto, Before = "0", After = "0" };
                            if (paragraphs[i] is Paragraph spacedParagraph)
                            {
                                if (spacedParagraph.ParagraphProperties == null)
                                    spacedParagraph.ParagraphProperties = new ParagraphProperties();

                                spacedParagraph.ParagraphProperties.SpacingBetweenLines = paragraphSpace;
                            }
                        }
                    }

                    //footer
                    var footerFileCode = _ralreRoRepository.KlienciLogo.Where(x => x.Type == (int)FileType.Footer && x.Kid == u.Kid).Select(x => x.Path).FirstOrDefault();
                    // The client images are looked up by u.Kid and type: the first Footer row and
                    // the first Logo row. Their Path holds a PNG data URL, and the prefix is
                    // removed so only the base64 payload reaches the helper.
                    var headerFileCode = _ralreRoRepository.KlienciLogo.Where(x => x.Type == (int)FileType.Logo && x.Kid == u.Kid).Select(x => x.Path).FirstOrDefault();
                    var generatDocxFooterHelper = new GeneratDocxFooterHelper();

                    // With a stored logo the header carries that image; without one the helper
                    // builds a simple header. The footer follows the same rule below.
                    if (!string.IsNullOrEmpty(headerFileCode))
                        generatDocxFooterHelper.CreateHeaderPart(mainPart, headerFileCode.Replace("data:image/png;base64,", ""));
                    else
                        generatDocxFooterHelper.CreateSimpleHeaderPart(mainPart);

                    if (!string.IsNullOrEmpty(footerFileCode))
                        generatDocxFooterHelper.CreateFooterPart(mainPart, footerFileCode.Replace("data:image/png;base64,", ""));
                    else
                        generatDocxFooterHelper.CreateSimpleFooterPart(mainPart);

                    // The section properties are looked up after all content has been appended; if
                    // none exist a new one is appended, which keeps it as the last child of the
                    // body.
                    var sectionProperties = mainPart.Document.Body.Descendants<SectionProperties>().FirstOrDefault();

                    if (sectionProperties == null)
                    {
                        sectionProperties = new SectionProperties();
                        mainPart.Document.Body.Append(sectionProperties);
                    }

                    // A header or footer reference is resolved through the relationship id it
                    // names, so rId6 and rId7 must be the ids under which the header and footer
                    // parts were added to mainPart.
                    var footerReference = new FooterReference() { Type = HeaderFooterValues.Default, Id = "rId7" };
                    var headerReference = new HeaderReference() { Type = HeaderFooterValues.Default, Id = "rId6" };

                    sectionProperties.Append(headerReference);
                    sectionProperties.Append(footerReference);

                    mainPart.Document.Save();
                }

                // The bytes are read only after the package is disposed, so the stream then holds
                // the complete file.
                return generatedDocument.ToArray();
            }
        }
        catch (Exception ex)
        {
            // Logs with the exception and rethrows so the calling export also logs and fails.
            _logger.LogError(ex, $"Error Test metchod - generate docx file: {ex.Message}");
            throw;
        }
    }

    /// <summary>
    /// Converts one HTML string into a document with the client's header and footer. Unlike the
    /// page variant it adds no page breaks and leaves paragraph spacing as parsed. All exports
    /// except the multi-person invitation use it.
    /// </summary>
    private byte[] ConvertHtmlToDocx(string html, UserDTO u)
    {
        try
        {
            using (MemoryStream generatedDocument = new MemoryStream())
            {
                using (WordprocessingDocument package = WordprocessingDocument.Create(generatedDocument,
                WordprocessingDocumentType.Document))
                {
                    // A new package has no main part yet, so one is added and saved with an empty
                    // Document and Body before parsing.
                    MainDocumentPart mainPart = package.MainDocumentPart;
                    if (mainPart == null)
                    {
                        mainPart = package.AddMainDocumentPart();

                        new Document(new Body()).Save(mainPart);
                    }

                    HtmlConverter converter = new HtmlConverter(mainPart);

                    Body body = mainPart.Document.Body;
                    var paragraphs = converter.Parse(html);

                    for (int i = 0; i < paragraphs.Count; i++)
                    {
                        body.Append(paragraphs[i]);
                    }

                    //footer
                    var footerFileCode = _ralreRoRepository.KlienciLogo.Where(x => x.Type == (int)FileType.Footer && x.Kid == u.Kid).Select(x => x.Path).FirstOrDefault();
                    // Same image lookup as the page variant: the first Logo and Footer rows for
                    // u.Kid, with the PNG data URL prefix removed before the base64 text goes to
                    // the helper.
                    var headerFileCode = _ralreRoRepository.KlienciLogo.Where(x => x.Type == (int)FileType.Logo && x.Kid == u.Kid).Select(x => x.Path).FirstOrDefault();
                    var generatDocxFooterHelper = new GeneratDocxFooterHelper();

                    if (!string.IsNullOrEmpty(headerFileCode))
                        generatDocxFooterHelper.CreateHeaderPart(mainPart, headerFileCode.Replace("data:image/png;base64,", ""));
                    else
                        generatDocxFooterHelper.CreateSimpleHeaderPart(mainPart);

                    if (!string.IsNullOrEmpty(footerFileCode))
                        generatDocxFooterHelper.CreateFooterPart(mainPart, footerFileCode.Replace("data:image/png;base64,", ""));
                    else
                        generatDocxFooterHelper.CreateSimpleFooterPart(mainPart);


                    // The section properties are created only if parsing produced none, and are
                    // appended after the content.
                    var sectionProperties = mainPart.Document.Body.Descendants<SectionProperties>().FirstOrDefault();

                    if (sectionProperties == null)
                    {
                        sectionProperties = new SectionProperties();
                        mainPart.Document.Body.Append(sectionProperties);
                    }

                    // The references use fixed relationship ids, which must match the ids of the
                    // header and footer parts added to mainPart.
                    var footerReference = new FooterReference() { Type = HeaderFooterValues.Default, Id = "rId7" };
                    var headerReference = new HeaderReference() { Type = HeaderFooterValues.Default, Id = "rId6" };

                    sectionProperties.Append(headerReference);
                    sectionProperties.Append(footerReference);

                    mainPart.Document.Save();
                }

                return generatedDocument.ToArray();
            }
        }
        catch (Exception ex)
        {
            // Only the message text is logged here; the rethrow passes the full exception to the
            // calling export.
            _logger.LogError($"Error Test metchod - generate docx file: {ex.Message}");
            throw;
        }
    }

    /// <summary>
    /// Decodes base64 text and copies the bytes into the image part. The stream is closed once
    /// FeedData has consumed it.
    /// </summary>
    void GenerateImagePart1Content(ImagePart imagePart1, string base64)
    {
        System.IO.Stream data = GetBinaryDataStream(base64);
        imagePart1.FeedData(data);
        data.Close();
    }

    /// <summary>
    /// FromBase64String throws FormatException for text that is not valid base64, and the exception
    /// reaches the caller.
    /// </summary>
    System.IO.Stream GetBinaryDataStream(string base64String)
    {
        return new System.IO.MemoryStream(System.Convert.FromBase64String(base64String));
    }

    /// <summary>
    /// Builds the voting report: a header block, all finished votings of the session in one
    /// numbered list walked over three agenda levels, then one participation line per member.
    /// </summary>
    public async Task<(string, byte[], string)> ExportVotingReportBySession(int sessionId, UserDTO currentUser)
    {
        try
        {
            var sessionData = await _session.GetSessionByIdWithAgenda(sessionId, currentUser);

            var sessionMetaData = await _session.GetSessionMetadata(sessionId, currentUser);

            var fontFamily = "Arial";

            // A deferred query over the session's voting view rows; it is only run when counted
            // for the participation denominator.
            var votingMetaData = _ralreRoRepository.WidokGlosowaniaSesje.Where(item => item.SessionId == sessionId);

            // The stored procedure receives the session id and yields per-member rows with Imie,
            // Nazwisko and Ile.
            var userVotingStats = _ralreRoRepository.UczestnictwoWGlosowaniach.ExecuteStoredProcedure("uczestnictwo_w_glosowaniach", sessionId);

            var maxTime = sessionData.AgendaItems.Select(point => point.done_at).Max();
            var maxTimeString = maxTime is not null ? $"{maxTime?.ToString("HH:mm")}" : "";

            var contentType = "application/msword";
            var name = $"Raport z glosowan {sessionId}.docx";

            var htmlProtocol = string.Empty;
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, sessionMetaData.CityCouncil.name, true, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, string.Join(", ", sessionMetaData.UserTypes.Select(item => item.name)), false, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, "Raport z głosowań", true, true, false, 18, fontFamily);

            if (sessionMetaData.Session.end_meeting_date is not null)
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{sessionMetaData.Session.name} w dniach {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")} - {sessionMetaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", false, false, false, 12, fontFamily);
            else
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{sessionMetaData.Session.name} w dniu {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")}", false, false, false, 12, fontFamily);

            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Przeprowadzone głosowania", true, false, false, 14, fontFamily);

            // Votings from top-level points, their children and grandchildren all go into this one
            // flat list in tree order; sub-point votings follow their parent's votings rather than
            // nesting.
            htmlProtocol = HtmlWrapper.GetNumberListStart(htmlProtocol);

            foreach (var point in sessionData.AgendaItems)
            {
                // Each step keeps the HTML so far and appends the voting list for this point plus
                // a newline, the same as a direct append.
                var oldHtmlProtocol = htmlProtocol;
                var htmlToAdd = await GetVotingsSummaryOrderedList(sessionId, point, currentUser, fontFamily);
                htmlProtocol = $"{oldHtmlProtocol}{htmlToAdd}{Environment.NewLine}";

                if (point.children is not null && point.children.Any())
                {
                    foreach (var child in point.children)
                    {
                        var oldHtmlProtocol2 = htmlProtocol;
                        htmlToAdd = await GetVotingsSummaryOrderedList(sessionId, child, currentUser, fontFamily);
                        htmlProtocol = $"{oldHtmlProtocol2}{htmlToAdd}{Environment.NewLine}";

                        if (child.children is not null && child.children.Any())
                        {
                            foreach (var childLevel2 in child.children)
                            {
                                var oldHtmlProtocol3 = htmlProtocol;
                                htmlToAdd = await GetVotingsSummaryOrderedList(sessionId, childLevel2, currentUser, fontFamily);
                                htmlProtocol = $"{oldHtmlProtocol3}{htmlToAdd}{Environment.NewLine}";
                            }
                        }
                    }
                }
            }
            htmlProtocol = HtmlWrapper.GetNumberListEnd(htmlProtocol);

            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, "Uczestnictwo w głosowaniach", true, false, false, 14, fontFamily);
            // The denominator is the number of voting view rows for the session. Each member line
            // reads name, surname, then Ile over that count; for example Ile 7 with 9 rows gives
            // "7/9".
            var count = votingMetaData.AsEnumerable().Count();

            // The participation lines are written as paragraphs inside a numbered list wrapper
            // opened and closed around the loop.
            htmlProtocol = HtmlWrapper.GetNumberListStart(htmlProtocol);
            foreach (var user in userVotingStats)
                htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{user.Imie} {user.Nazwisko} {user.Ile}/{count}", false, false, false, 12, fontFamily);
            htmlProtocol = HtmlWrapper.GetNumberListEnd(htmlProtocol);
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Przygotował: {currentUser.Name}", false, false, false, 12, fontFamily);

            return (name, ConvertHtmlToDocx(htmlProtocol, currentUser), contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportVotingReportBySession({sessionId})");
            throw;
        }
    }

    /// <summary>
    /// Builds the access data sheet for the cadence given as new_kid: an optional block for the old
    /// cadence administrator, one block per member account, and closing integration data with RID,
    /// KID and, when found, the cadence code.
    /// </summary>
    public async Task<(string, byte[], string)> ExportUsersAccountInfosToWord(int new_kid, UserDTO userDTO)
    {
        try
        {
            // The client name is read only from rows with Klient equal to 1 and matching the
            // user's Rid; with no such row it is null.
            var clientName = _ralreRoRepository.RadyMiejskies.Where(x => x.Id == userDTO.Rid && x.Klient == 1).Select(x => x.Nazwa).FirstOrDefault();
            // The old cadence administrator is found by an exact login built from the user's Rid
            // and Kid plus a fixed suffix; its block is written only when that account exists.
            var adminForOldCadence = _ralreRoRepository.Uzytkownicies.Where(x => x.Rid == userDTO.Rid && x.Kid == userDTO.Kid && x.Login == $"admin.{userDTO.Rid}.{userDTO.Kid}.2023").FirstOrDefault();
            // Only active, non-management accounts of new_kid with a non-empty Lpass are listed,
            // read asynchronously into memory.
            var userAccountList = await _ralreRoRepository.Uzytkownicies.Where(x => x.Rid == userDTO.Rid && x.Kid == new_kid && x.Aktywny == true && x.Zarzadzanie == false && !string.IsNullOrEmpty(x.Lpass)).ToListAsync();
            // The cadence row supplies Kod for the token line at the end; if no row matches, that
            // line is left out.
            var kidDetails = _ralreRoRepository.RadyKadencjes.Where(x => x.Id == new_kid && x.Rid == userDTO.Rid).FirstOrDefault();

            var font = "Arial";
            var contentType = "application/msword";
            var fileName = $"ralrero_uzytkownicy_{new_kid}.docx";

            var htmlConverted = string.Empty;

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, clientName, true, false, false, 16, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane dostępowe do systemu ralreRo", false, false, false, 14, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}<hr>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            if (adminForOldCadence is not null)
            {
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane dostępowe administratora do starej kadencji:", true, false, false, 12, font);
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "ID: " + adminForOldCadence.Lid.ToString(), false, false, false, 11, font);
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Użytkownik: " + adminForOldCadence.Imie + " " + adminForOldCadence.Nazwisko, false, false, false, 11, font);
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Login: " + adminForOldCadence.Login, false, false, false, 11, font);
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Hasło: " + adminForOldCadence.Lpass, false, false, false, 11, font);

                htmlConverted = $"{htmlConverted}{Environment.NewLine}";
                htmlConverted = $"{htmlConverted}<hr>";
                htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            }

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane dostępowe radnych do nowej kadencji:", true, false, false, 12, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            htmlConverted = $"{htmlConverted}<hr style='border: 2px dashed black;'>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            foreach (var item in userAccountList)
            {
                // Accounts with QR login enabled and a QR code get a one-row table whose image is
                // fetched by the converter from a URL built from Qrcode; every other account gets
                // plain paragraphs closed by a dashed rule.
                if (item.Qrcodelogin is true && !string.IsNullOrEmpty(item.Qrcode))
                {
                    htmlConverted = $@"{htmlConverted}<table>
                           <thead>
                               <tr>
                                   <th style='width: 200px;'>Kod QR</th>
                                   <th style='width: 550px;'>DANE DOSTĘPOWE DO SYSTEMU RALRERO</th>
                               </tr>
                           </thead>
                           <tbody>";
                    // string.Format fills placeholders 0 to 4 with the QR code, Lid, full name,
                    // Login and Lpass. The template must not hold any other braces, because
                    // string.Format would read them as format items and throw.
                    var qrString = @"<tr>
                                <td>
                                    <img src='https://tablet.sessions.example/qrcode/140/{0}' alt='kod qr' style='margin: 5px;' />
                                </td>
                                <td>
                                    <p style='font-size: 15px; margin: 5px;'>ID: {1}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Użytkownik: {2}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Login: {3}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Hasło: {4}</p>
                                </td>
                            </tr>";
                    htmlConverted = $"{htmlConverted}{string.Format(qrString, item.Qrcode, item.Lid, item.Imie + " " + item.Nazwisko, item.Login, item.Lpass)}";
                    // Each QR account closes its own table here, so every such account is a
                    // separate table rather than a row of a shared one.
                    htmlConverted = $"{htmlConverted}</tbody> </table>";
                    
                }
                else
                {
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "DANE DOSTĘPOWE DO SYSTEMU RALRERO", false, false, false, 9, font);
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "ID: " + item.Lid.ToString(), false, false, false, 11, font);
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Użytkownik: " + item.Imie + " " + item.Nazwisko, false, false, false, 11, font);
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Login: " + item.Login, false, false, false, 11, font);
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Hasło: " + item.Lpass, false, false, false, 11, font);

                    htmlConverted = $"{htmlConverted}<hr style='border: 2px dashed black;'>";
                }
            }

            // The closing block always prints the caller's Rid and new_kid; only the token line
            // depends on kidDetails.
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Jeżeli korzystają Państwo z integracji z systemami zewnętrznymi (np. Legislator, integracja z systemem konferencyjnym Vissonic itp.) należy pamiętać o konieczności wprowadzenia nowych danych w ustawieniach tych aplikacji.", true, false, false, 12, font);
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane to:", true, false, false, 12, font);
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "RID: " + userDTO.Rid.ToString(), false, false, false, 11, font);
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "KID: " + new_kid.ToString(), false, false, false, 11, font);
            if (kidDetails is not null)
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "KOD/TOKEN: " + kidDetails.Kod, false, false, false, 11, font);

            var file = ConvertHtmlToDocx(htmlConverted, userDTO);

            return (fileName, file, contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportUsersAccountInfosToWord({new_kid})");
            throw;
        }
    }

    /// <summary>
    /// Builds the login sheet for the caller's current Kid: every active account with a non-empty
    /// Lpass, management accounts included and marked with an administrator label.
    /// </summary>
    public async Task<(string, byte[], string)> ExportUsersLoginInfosToWord(UserDTO userDTO)
    {
        try
        {
            var clientName = _ralreRoRepository.RadyMiejskies.Where(x => x.Id == userDTO.Rid && x.Klient == 1).Select(x => x.Nazwa).FirstOrDefault();
            var userAccountList = await _ralreRoRepository.Uzytkownicies.Where(x => x.Rid == userDTO.Rid && x.Kid == userDTO.Kid && x.Aktywny == true && !string.IsNullOrEmpty(x.Lpass)).ToListAsync();


            var font = "Arial";
            var contentType = "application/msword";
            var fileName = $"ralrero_loginy_uzytkownicy_{userDTO.Kid}.docx";

            var htmlConverted = string.Empty;

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, clientName, true, false, false, 16, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane dostępowe do systemu ralreRo", false, false, false, 14, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}<hr>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Dane dostępowe radnych:", true, false, false, 12, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            htmlConverted = $"{htmlConverted}<hr style='border: 2px dashed black;'>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            // With no matching accounts a single fixed notice is written instead of the blocks.
            if (userAccountList.Count <= 0)
            {
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "BRAK NOWYCH DANYCH DO POBRANIA", false, false, false, 11, font);
            }
            else
            {
                foreach (var item in userAccountList)
                {
                    if (item.Qrcodelogin is true && !string.IsNullOrEmpty(item.Qrcode))
                    {
                        htmlConverted = $@"{htmlConverted}<table>
                           <thead>
                               <tr>
                                   <th style='width: 200px;'>Kod QR</th>
                                   <th style='width: 550px;'>DANE DOSTĘPOWE DO SYSTEMU RALRERO</th>
                               </tr>
                           </thead>
                           <tbody>";
                        // Same layout as the account sheet, plus placeholder 5 for the
                        // administrator label, filled only for accounts with Zarzadzanie true and
                        // left empty otherwise.
                        var qrString = @"<tr>
                                <td>
                                    <img src='https://tablet.sessions.example/qrcode/140/{0}' alt='kod qr' style='margin: 5px;' />
                                </td>
                                <td>
                                    {5}
                                    <p style='font-size: 15px; margin: 5px;'>ID: {1}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Użytkownik: {2}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Login: {3}</p>
                                    <p style='font-size: 15px; margin: 5px;'>Hasło: {4}</p>
                                </td>
                            </tr>";
                        string adminText = "<p style='font-size: 15px; margin: 5px; font-weight: bold;'>ADMINISTRATOR</p>";
                        htmlConverted = $"{htmlConverted}{string.Format(qrString, item.Qrcode, item.Lid, item.Imie + " " + item.Nazwisko, item.Login, item.Lpass, item.Zarzadzanie ? adminText : string.Empty)}";
                        htmlConverted = $"{htmlConverted}</tbody> </table>";
                    }
                    else
                    {
                        htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "DANE DOSTĘPOWE DO SYSTEMU RALRERO", false, false, false, 9, font);

                        // In the plain layout the administrator label is a separate paragraph
                        // written before the account details.
                        if (item.Zarzadzanie)
                            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "ADMINISTRATOR", true, false, false, 11, font);

                        htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "ID: " + item.Lid.ToString(), false, false, false, 11, font);
                        htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Użytkownik: " + item.Imie + " " + item.Nazwisko, false, false, false, 11, font);
                        htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Login: " + item.Login, false, false, false, 11, font);
                        htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Hasło: " + item.Lpass, false, false, false, 11, font);

                        htmlConverted = $"{htmlConverted}<hr style='border: 2px dashed black;'>";
                    }
                }
            }

            var file = ConvertHtmlToDocx(htmlConverted, userDTO);

            return (fileName, file, contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportUsersLoginInfosToWord({userDTO.Kid})");
            throw;
        }
    }

    /// <summary>
    /// Builds a signing sheet for the session: client name, session title with date or date range,
    /// a column header line, and one numbered surname-and-name line per presence entry followed by
    /// a rule to sign on.
    /// </summary>
    public async Task<(string, byte[], string)> ExportPresenceListToWord(UserDTO currentUser, int sid)
    {
        try
        {
            var clientName = _ralreRoRepository.RadyMiejskies.Where(x => x.Id == currentUser.Rid).Select(x => x.Nazwa).FirstOrDefault();
            var sessionMetaData = await _session.GetSessionMetadata(sid, currentUser);

            // The entries come from GetCurrentPresences, in the order that call returns them.
            var presenceItems = await _presence.GetCurrentPresences(sid, currentUser);

            var font = "Arial";
            var contentType = "application/msword";
            var fileName = $"ralrero_lista_obecnosci_{sid}_{currentUser.Kid}.docx";

            var htmlConverted = string.Empty;

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, clientName, true, false, false, 16, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            if (sessionMetaData.Session.end_meeting_date is not null)
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, $"{sessionMetaData.Session.name} w dniach {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")} - {sessionMetaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", true, false, false, 14, font);
            else
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, $"{sessionMetaData.Session.name} w dniu {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")}", true, false, false, 14, font);

            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}<hr>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Lista obecności:", false, false, false, 12, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            // The column headings are spaced with literal spaces within one paragraph, so their
            // alignment depends on the font.
            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Nazwisko i Imię                                                  Podpis                                        Uwagi", true, false, false, 12, font);

            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}<hr>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            // Numbering starts at 1 and follows the list order; each line reads "n. Surname Name"
            // followed by an hr rule as the signature line.
            var counter = 1;
            foreach (var item in presenceItems)
            {
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, counter.ToString() + ". " + item.Surname + " " + item.Name, false, false, false, 12, font);
                htmlConverted = $"{htmlConverted}<hr>";
                counter++;
            }

            var file = ConvertHtmlToDocx(htmlConverted, currentUser);

            return (fileName, file, contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportPresenceListToWord - kid:{currentUser.Kid}, uid: {currentUser.Id}");
            throw;
        }
    }

    /// <summary>
    /// Builds the heading shared by every invitation page: client name, session name with date or
    /// date range and meeting time, and the meeting place line when a place is set. It appends to
    /// the HTML passed in and returns it.
    /// </summary>
    private string getSessionDataForPage(string htmlProtocol, string fontFamily, string clientName, SessionComplexMetadataDTO sessionMetaData)
    {
        htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, clientName, true, false, false, 16, fontFamily);
        htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";

        if (sessionMetaData.Session.end_meeting_date is not null)
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{sessionMetaData.Session.name} w dniach {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")}, godz. {sessionMetaData.Session.meeting_time} - {sessionMetaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", true, false, false, 14, fontFamily);
        else
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"{sessionMetaData.Session.name} w dniu {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")}, godz. {sessionMetaData.Session.meeting_time}", true, false, false, 14, fontFamily);

        if (!string.IsNullOrEmpty(sessionMetaData.Session.meeting_place))
            htmlProtocol = HtmlWrapper.AddParagraph(htmlProtocol, $"Miejsce posiedzenia: {sessionMetaData.Session.meeting_place}", false, false, false, 12, fontFamily);

        return htmlProtocol;
    }

    /// <summary>
    /// Builds invitations from the request's Header, Body and Footer HTML. With selected people it
    /// produces one page per person with an addressee block, and with none a single page without an
    /// addressee.
    /// </summary>
    public async Task<(string, byte[], string)> ExportSessionInvitationToWord(int sessionId, SessionInvitationDTO invitation, UserDTO currentUser)
    {
        try
        {
            var clientName = _ralreRoRepository.RadyMiejskies.Where(x => x.Id == currentUser.Rid).Select(x => x.Nazwa).FirstOrDefault();
            var sessionMetaData = await _session.GetSessionMetadata(sessionId, currentUser);

            // Only Ludzies rows whose ids are in PeopleList are loaded; ids with no matching row
            // are left out without error.
            var peopleList = await _ralreRoRepository.Ludzies.Where(x => invitation.PeopleList.Contains(x.Id)).ToListAsync();

            // The header and footer are handed to the user service before the document is built,
            // so this call has already completed even if the conversion later fails.
            await _userService.SetAdminUserInvitationData(currentUser, invitation.Header, invitation.Footer);

            var font = "Arial";
            var contentType = "application/msword";
            // The file name includes the current local time formatted by the current culture, so
            // its exact characters depend on that culture.
            var fileName = $"ralrero_zaproszenie_posiedzenie_{sessionId}_{DateTime.Now.ToLocalTime()}.docx";

            if (peopleList is not null && peopleList.Count > 0)
            {
                var htmlList = new List<string>();

                foreach (var person in peopleList)
                {
                    var htmlProtocol = string.Empty;

                    htmlProtocol = getSessionDataForPage(htmlProtocol, font, clientName, sessionMetaData);
                    htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
                    htmlProtocol = $"{htmlProtocol}<br>";

                    // The addressee block is right-aligned: name line, then Nazwa and Miasto, each
                    // followed by a line break.
                    var desc = person.Nazwa + "<br>";
                    var localization = person.Miasto + "<br> ";

                    htmlProtocol = htmlProtocol + "<div style='text-align: right;'>Sz. P. " + person.Imie + " " + person.Nazwisko + "<br>" + desc + " " + localization + "</div>";
                    htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";

                    // Header, Body and Footer from the request are inserted as raw HTML without
                    // escaping, so their markup is parsed by the converter.
                    htmlProtocol = $"{htmlProtocol}{invitation.Header}";

                    htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
                    htmlProtocol = $"{htmlProtocol}{invitation.Body}";

                    htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
                    htmlProtocol = $"{htmlProtocol}{invitation.Footer}";

                    htmlList.Add(htmlProtocol);
                }

                // The page variant puts a page break between persons and sets zero paragraph
                // spacing.
                var file = ConvertHtmlPagesToDocx(htmlList, currentUser);

                return (fileName, file, contentType);
            }
            else
            {
                // Without selected people a single page gets the session heading and the
                // invitation texts, converted by the single-page converter.
                var htmlProtocol = string.Empty;

                htmlProtocol = getSessionDataForPage(htmlProtocol, font, clientName, sessionMetaData);

                htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";

                htmlProtocol = $"{htmlProtocol}{invitation.Header}";

                htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
                htmlProtocol = $"{htmlProtocol}{invitation.Body}";

                htmlProtocol = $"{htmlProtocol}{Environment.NewLine}";
                htmlProtocol = $"{htmlProtocol}{invitation.Footer}";

                var file = ConvertHtmlToDocx(htmlProtocol, currentUser);

                return (fileName, file, contentType);
            }
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportSessionInvitationToWord - kid:{currentUser.Kid}, uid: {currentUser.Id}");
            throw;
        }
    }

    /// <summary>
    /// Builds the hourly presence list. For each group returned by GetPresenceListByTime it writes
    /// the group key as a heading, a dashed rule, and each member's surname and name with a
    /// coloured present or absent marker.
    /// </summary>
    public async Task<(string, byte[], string)> ExportPresenceListTimeToWord(UserDTO currentUser, int sid)
    {
        try
        {
            var clientName = _ralreRoRepository.RadyMiejskies.Where(x => x.Id == currentUser.Rid).Select(x => x.Nazwa).FirstOrDefault();
            var sessionMetaData = await _session.GetSessionMetadata(sid, currentUser);

            var presenceItems = await _presence.GetPresenceListByTime(currentUser, sid);

            var font = "Arial";
            var contentType = "application/msword";
            var fileName = $"ralrero_lista_obecnosci_czas_{sid}_{currentUser.Kid}.docx";

            var htmlConverted = string.Empty;

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, clientName, true, false, false, 16, font);
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            if (sessionMetaData.Session.end_meeting_date is not null)
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, $"{sessionMetaData.Session.name} w dniach {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")} - {sessionMetaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", true, false, false, 14, font);
            else
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, $"{sessionMetaData.Session.name} w dniu {sessionMetaData.Session.meeting_date.ToString("dd MMMM yyyy")}", true, false, false, 14, font);

            htmlConverted = $"{htmlConverted}{Environment.NewLine}";
            htmlConverted = $"{htmlConverted}<hr>";
            htmlConverted = $"{htmlConverted}{Environment.NewLine}";

            htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, "Godzinowa lista obecności:", false, false, false, 12, font);

            // Each group is enumerated directly; groups and members appear in the order the
            // presence service returns them.
            foreach (var presenceInterval in presenceItems)
            {
                htmlConverted = $"{htmlConverted}{Environment.NewLine}";
                htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, presenceInterval.Key, true, false, false, 12, font);

                htmlConverted = $"{htmlConverted}<hr style='border: 2px dashed black;'>";

                foreach (var presenceUser in presenceInterval)
                {
                    // The marker is an inline HTML span with a colour style, placed in the same
                    // paragraph as the name.
                    var styled = presenceUser.IsPresence ? "<span style='color: green'>(obecny)</span>" : "<span style='color: red'>(nieobecny)</span>";
                    htmlConverted = HtmlWrapper.AddParagraph(htmlConverted, presenceUser.Surname + " " + presenceUser.Name + " " + styled, false, false, false, 12, font);
                    htmlConverted = $"{htmlConverted}{Environment.NewLine}";
                }
            }

            var file = ConvertHtmlToDocx(htmlConverted, currentUser);

            return (fileName, file, contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, $"ExportPresenceListToWord - kid:{currentUser.Kid}, uid: {currentUser.Id}");
            throw;
        }
    }

    /// <summary>
    /// Builds the session metadata sheet: header block, session dates, added, edited and first
    /// published times, a table of the session's point attachments, and a table of member read
    /// confirmations or a fallback sentence.
    /// </summary>
    public async Task<(string, byte[], string)> ExportSessionMetadataToWord(UserDTO currentUser, int sessionId)
    {
        try
        {
            var metaData = await _session.GetSessionMetadata(sessionId, currentUser);

            var font = "Arial";
            var contentType = "application/msword";
            var fileName = $"metryczka_posiedzenia_{sessionId}.docx";

            var htmlResults = string.Empty;
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, metaData.CityCouncil.name, true, false, false, 12, font);
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, string.Join(", ", metaData.UserTypes.Select(item => item.name)), false, false, false, 12, font);
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, "Metryczka Posiedzenia", true, true, false, 18, font);
            htmlResults = $"{htmlResults}<hr>";
            htmlResults = $"{htmlResults}{Environment.NewLine}";
            if (metaData.Session.end_meeting_date is not null)
                htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"{metaData.Session.name} w dniach {metaData.Session.meeting_date.ToString("dd MMMM yyyy")} - {metaData.Session.end_meeting_date?.ToString("dd MMMM yyyy")}", false, false, false, 12, font);
            else
                htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"{metaData.Session.name} w dniu {metaData.Session.meeting_date.ToString("dd MMMM yyyy")}", false, false, false, 12, font);

            // The long format includes the weekday name, and both the weekday and month names
            // follow the current culture.
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Czas dodania: {metaData.Session.added_time.ToString("dddd, dd MMMM yyyy HH:mm:ss")}", false, false, false, 12, font);
            htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Czas ostatniej edycji: {metaData.Session.last_edit_time.ToString("dddd, dd MMMM yyyy HH:mm:ss")}", false, false, false, 12, font);

            if (metaData.Session.publication_date is not null)
            {
                if (metaData.Session.publication_date is not null)
                    htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Czas pierwszej publikacji: {metaData.Session.publication_date.Value.ToString("dddd, dd MMMM yyyy HH:mm:ss")}", false, false, false, 12, font);
            }

            //ZAŁĄCZNIKI

            var pids = _ralreRoRepository.Punkties.Where(point => point.Sid == sessionId && point.Pid != (int)PointTypes.AAAA).Select(x => x.Id).ToList();
            // Point ids are loaded into a list first, so the attachment query filters with
            // Contains over a fixed set; points with the excluded PointTypes.AAAA Pid value are
            // left out.
            var attachments = _ralreRoRepository.PunktyZalacznikis.Where(x => pids.Contains(x.Pid)).ToList();
            if (attachments is not null && attachments.Count > 0)
            {
                // The attachment type table is read once and matched in memory per row. A type
                // with no match gives null, which string.Format writes as an empty cell.
                var attachments_types = _ralreRoRepository.ZalacznikiTypy.GetAll();

                htmlResults = $"{htmlResults}{Environment.NewLine}";
                htmlResults = HtmlWrapper.AddParagraph(htmlResults, "Załączniki w sesji:", false, false, false, 12, font);

                htmlResults = $@"{htmlResults}<table>
                           <thead>
                               <tr>
                                   <th>#</th>
                                   <th>Nazwa</th>
                                   <th>Typ</th>
                                   <th>Czas dodania</th>
                                   <th>Czas ostatniej edycji</th>
                               </tr>
                           </thead>
                           <tbody>";
                // The first column numbers the rows from 1 in the order the attachment query
                // returns them.
                var counter = 1;
                foreach (var item in attachments)
                {
                    var valueF = @"<tr>
                                   <td>{0}</td>
                                   <td>{1}</td>
                                   <td>{2}</td>
                                   <td>{3}</td>
                                   <td>{4}</td>
                               </tr>";
                    htmlResults = $"{htmlResults}{string.Format(valueF, counter, item.Nazwa, attachments_types.Where(x => x.Id == item.Typ).Select(x => x.Nazwa).FirstOrDefault(), item.Czas.ToString("dd MMMM yyyy HH:mm:ss"), item.CzasUpdate.ToString("dd MMMM yyyy HH:mm:ss"))}";
                    counter++;
                }
                htmlResults = $"{htmlResults}</tbody> </table><br/>";
            }
            //KONIEC ZAŁĄCZNIKÓW

            htmlResults = $"{htmlResults}{Environment.NewLine}";
            htmlResults = $"{htmlResults}{Environment.NewLine}";

            htmlResults = HtmlWrapper.AddParagraph(htmlResults, "Potwierdzeni odbiorcy:", false, false, false, 12, font);

            // With at least one read record a table lists surname, name and first and last read
            // times; otherwise a fixed sentence says nobody has read the session yet.
            if (metaData.UserSessionReads.Count() > 0)
            {
                htmlResults = $@"{htmlResults}<table>
                           <thead>
                               <tr>
                                   <th>#</th>
                                   <th>Nazwisko</th>
                                   <th>Imię</th>
                                   <th>Pierwszy odczyt</th>
                                   <th>Ostatni odczyt</th>
                               </tr>
                           </thead>
                           <tbody>";
                var counter = 1;
                foreach (var item in metaData.UserSessionReads)
                {
                    var valueF = @"<tr>
                                   <td>{0}</td>
                                   <td>{1}</td>
                                   <td>{2}</td>
                                   <td>{3}</td>
                                   <td>{4}</td>
                               </tr>";
                    // Row values are filled positionally; the template holds no braces other than
                    // its five placeholders.
                    htmlResults = $"{htmlResults}{string.Format(valueF, counter, item.last_name, item.name, item.first_read.ToString("dd MMMM yyyy HH:mm:ss"), item.last_read.ToString("dd MMMM yyyy HH:mm:ss"))}";
                    counter++;
                }
                htmlResults = $"{htmlResults}</tbody> </table>";
            }
            else
            {
                htmlResults = HtmlWrapper.AddParagraph(htmlResults, $"Nikt jeszcze nie zapoznał się treścią sesji.", false, false, false, 12, font);
            }


            // Converted with the single-page converter, so the current user's client header and
            // footer are added.
            var file = ConvertHtmlToDocx(htmlResults, currentUser);

            return (fileName, file, contentType);
        }
        catch (Exception ex)
        {
            _logger.LogError(ex, nameof(ExportSessionProtocolToWord));
            throw;
        }
    }
}
