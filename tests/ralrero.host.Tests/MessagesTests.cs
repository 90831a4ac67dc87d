/*
 * Integration tests for the second council's announcements, SMS and e-mail, run through the
 * message, SMS, e-mail and meeting-sender services. Where the services leave something to the
 * caller, the tests write straight to ralreroContext: a read log row for an announcement, and
 * credits for SMS. E-mail is not sent during the test; each recipient becomes a queued EmailTemp
 * row. The Outbox helper reads those rows by subject, and attachments must be copied to a per-mail
 * folder under media/tempEmails. The last test relies on a seeded sent e-mail.
 */
using Microsoft.AspNetCore.Http;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using Microsoft.Extensions.Primitives;
using ralrero.common.Exceptions;
using ralrero.data.DataAccess;
using ralrero.data.DTOs.CommonDTO;
using ralrero.data.DTOs.MessageDTO;
using ralrero.data.DTOs.SessionDTO;
using ralrero.data.Models;
using ralrero.data.Services.Interfaces;

namespace ralrero.host.Tests;

/// <summary>Announcements, SMS and e-mail of the second council (admin2, Ewa Gminna, phone 500000005).</summary>
public class MessagesTests : IClassFixture<HostFixture>
{
    private readonly HostFixture _host;

    public MessagesTests(HostFixture host) => _host = host;

    /// <summary>
    /// Reads queued mail rows with the given subject without tracking. Unique subjects keep rows
    /// from other runs out.
    /// </summary>
    private async Task<List<EmailTemp>> Outbox(string subject)
    {
        using var scope = _host.Request();
        return await scope.ServiceProvider.GetRequiredService<ralreroContext>().EmailTemp.AsNoTracking().Where(mail => mail.Subject == subject).ToListAsync();
    }

    /// <summary>
    /// Builds an in-memory upload with UTF-8 text, so the copy on disk can be compared as a string.
    /// </summary>
    private static FormFile Attachment(string name, string text)
    {
        var bytes = System.Text.Encoding.UTF8.GetBytes(text);
        return new FormFile(new MemoryStream(bytes), 0, bytes.Length, "files", name);
    }

    [Fact]
    public async Task Announcement_is_added_listed_searched_shown_in_the_calendar_updated_and_deleted()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        var title = UsersTests.Unique("Dyżur radnych ");
        // A meeting three days ahead at 16:00 falls inside the seven-day calendar range and after
        // the search's DateFrom of today.
        var meeting = DateTime.Today.AddDays(3).AddHours(16);
        // The signed-in person is the only recipient, and no groups are addressed.
        var request = new AddAnnouncementDTO { Title = title, Description = "Dyżur w biurze rady.", Status = 2, IsInCalendar = true, MeetingDate = meeting, Groups = new List<int>(), Users = new List<int> { admin.Lid!.Value } };

        var id = await _host.Call<IMessageService, int>(messages => messages.AddAnnoucement(request, admin));
        var read = Assert.Single(await _host.Call<IMessageService, IEnumerable<AnnouncementDTO>>(messages => messages.GetAnnouncementById(id, admin)));
        Assert.Equal((title, "Ewa Gminna", meeting), (read.Title, read.Author, read.MeetingDate));
        Assert.Contains(await _host.Call<IMessageService, IEnumerable<AnnouncementDTO>>(messages => messages.GetAnnouncements(1, 50, admin)), item => item.Id == id);
        var found = await _host.Call<IMessageService, PaginatedDataResponseDTO<AnnouncementDTO>>(messages => messages.SearchAnnouncements(new PaginatedDataRequestDTO<AnnouncementSearchDTO> { Paginated = { Page = 1, ItemsPerPage = 50 }, Data = new AnnouncementSearchDTO { DateFrom = DateTime.Today } }, admin));
        Assert.Contains(found.Items, item => item.Id == id);
        Assert.Contains(await _host.Call<IMessageService, List<AnnouncementCalendarDTO>>(messages => messages.GetAnnoucementCalendar(DateTime.Today, DateTime.Today.AddDays(7), admin)), item => item.Id == id);
        using (var scope = _host.Request())
        {
            // Odczyt komunikatu zapisuje ten, kto go wyświetla (poza warstwą danych).
            var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
            // Kid here holds the announcement id. The row stands for the signed-in user having
            // read it.
            context.KomunikatyOdczyts.Add(new KomunikatyOdczyt { Uid = admin.Id, Kid = id, Czas = DateTime.Now });
            await context.SaveChangesAsync();
        }
        Assert.Equal("Ewa Gminna", Assert.Single(await _host.Call<IMessageService, IEnumerable<AnnoLogsDTO>>(messages => messages.GetAnnouncementLogs(id, admin))).User);

        // The same request object is reused for the update, with its Id now set.
        request.Id = id;
        request.Title = title + " (zmiana godziny)";
        request.IsInCalendar = false;
        request.Users = new List<int>();
        await _host.Call<IMessageService>(messages => messages.UpdateAnnoucement(request, admin));
        read = Assert.Single(await _host.Call<IMessageService, IEnumerable<AnnouncementDTO>>(messages => messages.GetAnnouncementById(id, admin)));
        // Turning IsInCalendar off clears MeetingDate.
        Assert.Equal((request.Title, (DateTime?)null), (read.Title, read.MeetingDate));
        // An empty Users list removes every recipient.
        Assert.Equal(0, await _host.Call<IMessageService, int>(async messages => (await messages.GetAnnouncementById(id, admin)).Single().Users.Count()));

        await _host.Call<IMessageService>(messages => messages.DeleteAnnouncement(id, admin));
        // After deletion, reading by id throws NotFoundException.
        await Assert.ThrowsAsync<NotFoundException>(() => _host.Call<IMessageService, IEnumerable<AnnouncementDTO>>(messages => messages.GetAnnouncementById(id, admin)));
    }

    [Fact]
    public async Task Sms_is_queued_and_charged_by_its_length_within_the_council_credits()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        var lid = admin.Lid!.Value;
        using (var scope = _host.Request())
        {
            // Rada nie ma kredytów z danych startowych: test je kupuje.
            var context = scope.ServiceProvider.GetRequiredService<ralreroContext>();
            // Adds 20 credits for the council.
            context.Transakcjes.Add(new Transakcje { Rid = admin.Rid, Kredyty = 20 });
            await context.SaveChangesAsync();
        }
        // Credits are read after the purchase. The total can exceed 20 if earlier runs left some.
        var credits = await _host.Call<ISmssService, long>(sms => sms.GetCredits(admin));
        var text = UsersTests.Unique("Przypomnienie o sesji ");

        // A short text to one recipient costs one credit.
        await _host.Call<IMessageService>(messages => messages.SendSMSToUsers(new SendMessageDTO { Description = text, ids = new List<int> { lid } }, admin));
        Assert.Equal(credits - 1, await _host.Call<ISmssService, long>(sms => sms.GetCredits(admin)));
        // The SMS log shows the text and the recipient's full name.
        Assert.Contains(await _host.Call<IMessageService, IEnumerable<MessageItemDTO>>(messages => messages.GetSMSs(1, 20, admin)), sms => sms.Text == text && sms.To == "Ewa Gminna");
        var found = await _host.Call<ISmssService, PaginatedDataResponseDTO<MessageItemDTO>>(sms => sms.SearchSMSs(new PaginatedDataRequestDTO<GenericSearchDTO> { Paginated = { Page = 1, ItemsPerPage = 20 }, Data = new GenericSearchDTO { SearchText = text.Split(' ').Last() } }, admin));
        Assert.Equal(text, Assert.Single(found.Items).Text);
        var statistics = await _host.Call<ISmssService, GenericStatisticsDTO>(sms => sms.GetStatistics(admin));
        Assert.True(statistics.Today >= 1);
        // The statistics' Available figure matches GetCredits after the send.
        Assert.Equal(credits - 1, statistics.Available);

        // A 601-character text is rejected with ArgumentOutOfRangeException.
        await Assert.ThrowsAsync<ArgumentOutOfRangeException>(() => _host.Call<IMessageService>(messages => messages.SendSMSToUsers(new SendMessageDTO { Description = new string('a', 601), ids = new List<int> { lid } }, admin)));
        // 451–600 znaków: 4 kredyty na wiadomość.
        await Assert.ThrowsAsync<InsufficientSMSCreditsException>(() => _host.Call<IMessageService>(messages => messages.SendSMSToUsers(new SendMessageDTO { Description = new string('a', 451), ids = Enumerable.Repeat(lid, (int)credits).ToList() }, admin)));
        // Neither failed send changed the balance.
        Assert.Equal(credits - 1, await _host.Call<ISmssService, long>(sms => sms.GetCredits(admin)));
    }

    [Fact]
    public async Task Email_to_users_and_about_a_meeting_is_queued_with_its_attachments_on_disk()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");
        var subject = UsersTests.Unique("Materiały na sesję ");
        // The form carries the message, subject and recipient id, plus one file.
        var form = new FormCollection(new Dictionary<string, StringValues> { ["msg"] = "W załączeniu materiały.", ["subject"] = subject, ["ids"] = admin.Lid!.Value.ToString() },
            new FormFileCollection { Attachment("projekt-uchwaly.txt", "Projekt uchwały") });

        Assert.True(await _host.Call<IMessageService, bool>(messages => messages.SendEmailToUsers(form, admin)));
        var mail = Assert.Single(await Outbox(subject));
        // The single row goes to the recipient's address with Files true.
        Assert.Equal(("admin2@ralrero.local", true), (mail.Email, mail.Files));
        // Attachments are copied into a folder under media/tempEmails.
        Assert.StartsWith(Path.Combine("media", "tempEmails") + Path.DirectorySeparatorChar, mail.Path);
        Assert.Equal("Projekt uchwały", File.ReadAllText(Path.Combine(mail.Path!, "projekt-uchwaly.txt")));

        var regarding = UsersTests.Unique("Posiedzenie komisji ");
        // Without any recipient, the send is rejected with InvalidDataException.
        await Assert.ThrowsAsync<InvalidDataException>(() => _host.Call<IMeetingRegardingSenderService>(sender => sender.SendMeetingRegarding(new SendMeetingRegardingDTO { Subject = regarding, Email = "Treść" }, admin)));
        // One selected person plus one free-form address give two queued rows.
        await _host.Call<IMeetingRegardingSenderService>(sender => sender.SendMeetingRegarding(new SendMeetingRegardingDTO
        {
            Subject = regarding,
            Email = "Zapraszam na posiedzenie komisji.",
            SelectedUsers = new[] { admin.Lid!.Value },
            CustomUser = new[] { "gosc@ralrero.local" },
            Attachments = new FormCollection(null, new FormFileCollection { Attachment("zaproszenie.txt", "Zaproszenie") })
        }, admin));
        var mails = await Outbox(regarding);
        // Addresses are sorted so row order doesn't matter.
        Assert.Equal(new[] { "admin2@ralrero.local", "gosc@ralrero.local" }, mails.Select(item => item.Email).Order());
        Assert.All(mails, item => Assert.StartsWith(Path.Combine("media", "tempEmails") + Path.DirectorySeparatorChar, item.Path));
        // Each row's folder holds its own copy of the attachment.
        Assert.All(mails, item => Assert.Equal("Zaproszenie", File.ReadAllText(Path.Combine(item.Path!, "zaproszenie.txt"))));
    }

    [Fact]
    public async Task Sent_email_log_is_listed_counted_and_searched()
    {
        var (_, admin) = await _host.SignIn("admin2", "admin21234");

        // Relies on a seeded sent e-mail with this subject addressed to the council's person.
        Assert.Contains(await _host.Call<IMessageService, IEnumerable<MessageItemDTO>>(messages => messages.GetEmails(1, 20, admin)), mail => mail.Subject == "Porządek obrad sesji" && mail.To == "Ewa Gminna");
        Assert.True((await _host.Call<IEmailService, GenericStatisticsDTO>(emails => emails.GetStatistics(admin))).ThisYear >= 1);
        // A search on one word of the seeded subject must find that e-mail.
        var found = await _host.Call<IEmailService, PaginatedDataResponseDTO<MessageItemDTO>>(emails => emails.SearchEmails(new PaginatedDataRequestDTO<GenericSearchDTO> { Paginated = { Page = 1, ItemsPerPage = 20 }, Data = new GenericSearchDTO { SearchText = "Porządek" } }, admin));
        Assert.Contains(found.Items, mail => mail.Subject == "Porządek obrad sesji");
    }
}
