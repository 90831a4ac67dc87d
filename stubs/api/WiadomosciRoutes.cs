// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) messages - SMS
// (fsms), faxes and their archive (efax, archiwum_fax), e-mail sent through the server (email_new),
// the archives of SMS and e-mail, announcements (komunikat_dodaj, komunikaty), invitations, labels,
// envelopes and agendas as printable HTML (edytor_zaproszen, korespondencja through wkhtmltopdf) and
// the chat (Form1 Komunikator, Form2). An SMS, fax or e-mail is kept as sent (no outside gateway) and
// charges the council's credits (councils.credits) at the council's prices; without enough credits
// the reply is "error". Requests are signed as in DesktopRoutes; the printable pages and the pages
// shown in the program carry uid and ukod in the query instead of the form.
using System.Globalization;
using System.Net;
using System.Text;
using Microsoft.Data.Sqlite;

static class WiadomosciRoutes
{
    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var routes = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, long, string>>
        {
            ["/v3/wyslij_sms.asp"] = SendSms,                        // fsms
            ["/wyslij_fax.asp"] = SendFax,                           // efax
            ["/pobierz_archiwum_fax.asp"] = FaxArchive,              // archiwum_fax
            ["/automat_sms.asp"] = SmsAutomat,                       // Form1 BackgroundWorkerSMS
            ["/v7/wyslij_email.asp"] = SendEmail,                    // email_new
            ["/v7/pobierz_komunikat.asp"] = Announcement,            // komunikat_dodaj
            ["/v5/zapisz_komunikat.asp"] = SaveAnnouncement,         // komunikat_dodaj
            ["/v7/komunikator_uzytkownicy.asp"] = ChatUsers,         // Form1 Komunikator
            ["/v7/komunikator_wyslij.asp"] = ChatSend,               // Form2 Wyślij
            ["/v7/komunikator_wyloguj.asp"] = ChatSignOut,           // Form1 Wyloguj
            // pages (shown in the program, opened in the browser or turned into PDF)
            ["/v7/komunikaty.asp"] = AnnouncementsPage,              // komunikaty
            ["/v7/archiwum_sms.asp"] = (db, f, rid, uid) => ArchivePage(db, rid, "sms", "Archiwum SMS"),         // Form1 Archiwum SMS
            ["/v7/archiwum_email.asp"] = (db, f, rid, uid) => ArchivePage(db, rid, "email", "Archiwum e-mail"), // Form1 Archiwum e-mail
            ["/print_sesja_new2.asp"] = Invitations,                 // edytor_zaproszen
            ["/print2/0"] = Invitations,                             // korespondencja (zaproszenia, porządek)
            ["/etykiety.asp"] = Labels,                              // korespondencja (etykiety, koperty)
        };
        foreach (var (path, answer) in routes)
            app.Map(path, context => Signed(context, open, answer));
        app.Map("/wyslij_fax_plik.asp", context => FaxFile(context, open));   // globalne.sendfax
    }

    // Form fields and query parameters together (getURL posts a form, pages come by their address).
    static async Task Signed(HttpContext context, Func<SqliteConnection> open, Func<SqliteConnection, IFormCollection, long, long, string> answer)
    {
        var fields = new Dictionary<string, Microsoft.Extensions.Primitives.StringValues>();
        foreach (var (key, value) in context.Request.Query) fields[key] = value;
        foreach (var (key, value) in await DesktopRoutes.ReadForm(context)) fields[key] = value;
        var form = new FormCollection(fields);
        using var db = open();
        using var user = DesktopRoutes.Command(db, "SELECT rid FROM users WHERE uid = $uid AND ukod = $ukod",
            ("$uid", DesktopRoutes.Number(form, "uid")), ("$ukod", form["ukod"].ToString()));
        var reply = user.ExecuteScalar() is long rid ? answer(db, form, rid, DesktopRoutes.Number(form, "uid")) : "error";
        context.Response.ContentType = reply.StartsWith("<!DOCTYPE") ? "text/html; charset=utf-8" : "text/plain; charset=utf-8";
        await context.Response.WriteAsync(reply);
    }

    static string Now() => DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

    // Contact ids of the council among "12,7,30," that have the given column (phone, fax) filled.
    static List<long> Contacts(SqliteConnection db, long rid, string ids, string column)
    {
        var found = new List<long>();
        foreach (var id in ids.Split(',', StringSplitOptions.RemoveEmptyEntries | StringSplitOptions.TrimEntries))
        {
            if (!long.TryParse(id, out var lid)) continue;
            using var command = DesktopRoutes.Command(db, $"SELECT COUNT(*) FROM contacts WHERE lid = $lid AND rid = $rid AND {column} <> ''",
                ("$lid", lid), ("$rid", rid));
            if ((long)command.ExecuteScalar()! > 0 && !found.Contains(lid)) found.Add(lid);
        }
        return found;
    }

    // Charges cost credits and keeps the message; its id, or 0 when the credits are short.
    static long Keep(SqliteConnection db, long rid, long uid, string kind, string title, string body, long pages, long cost, IEnumerable<long> recipients, string addresses = "")
    {
        using var transaction = db.BeginTransaction();
        using var charge = DesktopRoutes.Command(db, "UPDATE councils SET credits = credits - $cost WHERE rid = $rid AND credits >= $cost",
            ("$cost", cost), ("$rid", rid));
        charge.Transaction = transaction;
        if (charge.ExecuteNonQuery() == 0) return 0;
        using var insert = DesktopRoutes.Command(db, """
            INSERT INTO messages (rid, uid, kind, time, title, body, pages, cost, recipients, addresses)
            VALUES ($rid, $uid, $kind, $time, $title, $body, $pages, $cost, $recipients, $addresses);
            SELECT last_insert_rowid();
            """, ("$rid", rid), ("$uid", uid), ("$kind", kind), ("$time", Now()), ("$title", title), ("$body", body),
            ("$pages", pages), ("$cost", cost), ("$recipients", string.Join(",", recipients)), ("$addresses", addresses));
        insert.Transaction = transaction;
        var id = (long)insert.ExecuteScalar()!;
        transaction.Commit();
        return id;
    }

    static long Price(SqliteConnection db, long rid, string column)
    {
        using var command = DesktopRoutes.Command(db, $"SELECT {column} FROM councils WHERE rid = $rid", ("$rid", rid));
        return command.ExecuteScalar() is long price ? price : 0;
    }

    // lidy, tresc: one SMS of up to 160 characters per part, to each contact with a phone.
    static string SendSms(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var text = form["tresc"].ToString();
        var recipients = Contacts(db, rid, form["lidy"].ToString(), "phone");
        if (text == "" || recipients.Count == 0) return "error";
        var parts = (text.Length + 159) / 160;
        var cost = Price(db, rid, "price_sms") * parts * recipients.Count;
        return Keep(db, rid, uid, "sms", "", text, parts, cost, recipients) > 0 ? "ok" : "error";
    }

    // lidy (trailing comma), liczba (pages), tytul: the fax's number as 9 digits, which globalne.sendfax
    // then sends the PDF files under. The cost is counted here from the council's price.
    static string SendFax(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var recipients = Contacts(db, rid, form["lidy"].ToString(), "fax");
        var pages = DesktopRoutes.Number(form, "liczba");
        if (recipients.Count == 0 || pages <= 0) return "error";
        var cost = Price(db, rid, "price_fax") * pages * recipients.Count;
        var id = Keep(db, rid, uid, "fax", form["tytul"].ToString(), "", pages, cost, recipients);
        return id > 0 ? id.ToString("D9", CultureInfo.InvariantCulture) : "error";
    }

    // fid, uid, ukod in the query; a PDF as the multipart field "file": kept with the user's fax.
    static async Task FaxFile(HttpContext context, Func<SqliteConnection> open)
    {
        var query = context.Request.Query;
        var file = context.Request.HasFormContentType ? (await context.Request.ReadFormAsync()).Files["file"] : null;
        using var db = open();
        using var fax = DesktopRoutes.Command(db, """
            SELECT m.id FROM messages m JOIN users u ON u.uid = m.uid
            WHERE m.id = $fid AND m.kind = 'fax' AND u.uid = $uid AND u.ukod = $ukod
            """, ("$fid", long.TryParse(query["fid"], out var fid) ? fid : 0),
            ("$uid", long.TryParse(query["uid"], out var uid) ? uid : 0), ("$ukod", query["ukod"].ToString()));
        if (file is null || fax.ExecuteScalar() is not long id)
        {
            await DesktopRoutes.Reply(context, "error");
            return;
        }
        using var pdf = new MemoryStream();
        await file.CopyToAsync(pdf);
        using var insert = DesktopRoutes.Command(db, "INSERT INTO message_files (message_id, name, data) VALUES ($id, $name, $data)",
            ("$id", id), ("$name", file.FileName), ("$data", pdf.ToArray()));
        insert.ExecuteNonQuery();
        await DesktopRoutes.Reply(context, "ok");
    }

    // Lines "id#time#title#pages#cost#sender#recipients" of the council's faxes, newest first, with no
    // line break after the last (archiwum_fax adds a row for every line).
    static string FaxArchive(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        using var command = DesktopRoutes.Command(db, """
            SELECT m.id, m.time, m.title, m.pages, m.cost, u.name, m.recipients
            FROM messages m JOIN users u ON u.uid = m.uid WHERE m.rid = $rid AND m.kind = 'fax' ORDER BY m.id DESC
            """, ("$rid", rid));
        using var row = command.ExecuteReader();
        var lines = new List<string>();
        while (row.Read())
            lines.Add(string.Join("#", row.GetInt64(0).ToString("D9", CultureInfo.InvariantCulture), row.GetString(1),
                row.GetString(2).Replace("#", " "), row.GetInt64(3), row.GetInt64(4), row.GetString(5), Names(db, row.GetString(6))));
        return string.Join("\r\n", lines);
    }

    // "Jan Kowalski, Anna Nowak" for the contact ids "12,7".
    static string Names(SqliteConnection db, string ids) =>
        string.Join(", ", ids.Split(',', StringSplitOptions.RemoveEmptyEntries).Select(id =>
        {
            using var command = DesktopRoutes.Command(db, "SELECT first_name || ' ' || last_name FROM contacts WHERE lid = $lid",
                ("$lid", long.TryParse(id, out var lid) ? lid : 0));
            return command.ExecuteScalar() as string ?? id;
        }));

    // SMS are sent as they are given, so there is no queue to send: nothing to show.
    static string SmsAutomat(SqliteConnection db, IFormCollection form, long rid, long uid) => "";

    // lidy (contacts), emaile (typed addresses, comma-separated), temat, tresc: one e-mail a recipient.
    static string SendEmail(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var recipients = Contacts(db, rid, form["lidy"].ToString(), "email");
        var typed = form["emaile"].ToString().Split(',', StringSplitOptions.RemoveEmptyEntries | StringSplitOptions.TrimEntries);
        var count = recipients.Count + typed.Length;
        if (count == 0 || form["temat"] == "") return "error";
        var cost = Price(db, rid, "price_email") * count;
        return Keep(db, rid, uid, "email", form["temat"].ToString(), form["tresc"].ToString(), 0, cost, recipients, string.Join(",", typed)) > 0 ? "ok" : "error";
    }

    // The council's active term, as sent at sign-in.
    const string ActiveTerm = "(SELECT t.kid FROM terms t WHERE t.rid = $rid AND t.active = 1 ORDER BY t.kid DESC LIMIT 1)";

    // id (0 = new): "ok", status, calendar date, title, text ("~~" for line breaks), then
    // "1###gid###group###checked" for every group of the active term and "2###lid###name###1" for each
    // person; no line break after the last line. Another council's announcement gets "error".
    static string Announcement(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var id = DesktopRoutes.Number(form, "id");
        var lines = new List<string> { "ok" };
        if (id == 0)
            lines.AddRange(new[] { "3", "", "", "" });
        else
        {
            using var command = DesktopRoutes.Command(db, "SELECT status, date, title, body FROM announcements WHERE id = $id AND rid = $rid",
                ("$id", id), ("$rid", rid));
            using var row = command.ExecuteReader();
            if (!row.Read()) return "error";
            lines.Add(row.GetInt64(0).ToString(CultureInfo.InvariantCulture));
            lines.Add(row.GetString(1));
            lines.Add(Breaks(row.GetString(2)));
            lines.Add(Breaks(row.GetString(3)));
        }
        lines.AddRange(DesktopRoutes.Lines(db, $"""
            SELECT '1###' || g.gid || '###' || g.name || '###' ||
                   (SELECT COUNT(*) FROM announcement_groups a WHERE a.announcement_id = $id AND a.gid = g.gid)
            FROM groups g WHERE g.rid = $rid AND g.kid = {ActiveTerm} ORDER BY g.gid
            """, ("$rid", rid), ("$id", id)).Split("\r\n", StringSplitOptions.RemoveEmptyEntries));
        lines.AddRange(DesktopRoutes.Lines(db, """
            SELECT '2###' || c.lid || '###' || c.first_name || ' ' || c.last_name || '###1'
            FROM announcement_people p JOIN contacts c ON c.lid = p.lid WHERE p.announcement_id = $id ORDER BY c.last_name
            """, ("$id", id)).Split("\r\n", StringSplitOptions.RemoveEmptyEntries));
        return string.Join("\r\n", lines);
    }

    static string Breaks(string text) => text.Replace("\r\n", "~~").Replace("\n", "~~");

    // id (0 = new), temat, termin (yyyy-MM-dd or empty), tresc, status, grupy "3,7,", adresaci "5,9,":
    // the announcement's id, or "error" for an empty title or another council's announcement.
    static string SaveAnnouncement(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var id = DesktopRoutes.Number(form, "id");
        if (form["temat"].ToString().Trim() == "") return "error";
        var values = new (string, object)[] { ("$id", id), ("$rid", rid), ("$uid", uid), ("$time", Now()), ("$status", DesktopRoutes.Number(form, "status")),
            ("$date", form["termin"].ToString()), ("$title", form["temat"].ToString()), ("$body", form["tresc"].ToString()) };
        if (id == 0)
        {
            using var insert = DesktopRoutes.Command(db, """
                INSERT INTO announcements (rid, uid, time, status, date, title, body) VALUES ($rid, $uid, $time, $status, $date, $title, $body);
                SELECT last_insert_rowid();
                """, values);
            id = (long)insert.ExecuteScalar()!;
        }
        else
        {
            using var update = DesktopRoutes.Command(db, "UPDATE announcements SET status = $status, date = $date, title = $title, body = $body WHERE id = $id AND rid = $rid", values);
            if (update.ExecuteNonQuery() == 0) return "error";
        }
        foreach (var (table, column, key) in new[] { ("announcement_groups", "gid", "grupy"), ("announcement_people", "lid", "adresaci") })
        {
            using var clear = DesktopRoutes.Command(db, $"DELETE FROM {table} WHERE announcement_id = $id", ("$id", id));
            clear.ExecuteNonQuery();
            foreach (var item in form[key].ToString().Split(',', StringSplitOptions.RemoveEmptyEntries))
            {
                using var add = DesktopRoutes.Command(db, $"INSERT OR IGNORE INTO {table} (announcement_id, {column}) VALUES ($id, $item)",
                    ("$id", id), ("$item", long.TryParse(item, out var n) ? n : 0));
                add.ExecuteNonQuery();
            }
        }
        return id.ToString(CultureInfo.InvariantCulture);
    }

    static string Page(string title, string body) =>
        $"<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>{WebUtility.HtmlEncode(title)}</title></head><body>{body}</body></html>";

    static string Html(string text) => WebUtility.HtmlEncode(text).Replace("\r\n", "<br>").Replace("\n", "<br>");

    // The council's announcements, newest first; a click opens one for editing (window.external.edycja).
    static string AnnouncementsPage(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var body = new StringBuilder("<h1>Komunikaty</h1><ul>");
        using var command = DesktopRoutes.Command(db, "SELECT id, time, status, title FROM announcements WHERE rid = $rid ORDER BY id DESC", ("$rid", rid));
        using var row = command.ExecuteReader();
        while (row.Read())
            body.Append($"<li class=\"status{row.GetInt64(2)}\"><a href=\"#\" onclick=\"window.external.edycja({row.GetInt64(0)});return false\">{Html(row.GetString(3))}</a> ({row.GetString(1)})</li>");
        return Page("Komunikaty", body.Append("</ul>").ToString());
    }

    // The council's messages of one kind (sms, email), newest first.
    static string ArchivePage(SqliteConnection db, long rid, string kind, string title)
    {
        var body = new StringBuilder($"<h1>{title}</h1><table><tr><th>Czas</th><th>Nadawca</th><th>Odbiorcy</th><th>Temat</th><th>Treść</th><th>Koszt</th></tr>");
        using var command = DesktopRoutes.Command(db, """
            SELECT m.time, u.name, m.recipients, m.addresses, m.title, m.body, m.cost
            FROM messages m JOIN users u ON u.uid = m.uid WHERE m.rid = $rid AND m.kind = $kind ORDER BY m.id DESC
            """, ("$rid", rid), ("$kind", kind));
        using var row = command.ExecuteReader();
        while (row.Read())
        {
            var recipients = string.Join(", ", new[] { Names(db, row.GetString(2)), row.GetString(3) }.Where(s => s != ""));
            body.Append($"<tr><td>{row.GetString(0)}</td><td>{Html(row.GetString(1))}</td><td>{Html(recipients)}</td><td>{Html(row.GetString(4))}</td><td>{Html(row.GetString(5))}</td><td>{row.GetInt64(6)}</td></tr>");
        }
        return Page(title, body.Append("</table>").ToString());
    }

    // The council's contacts among the ids "12,7": (first, last, position).
    static List<(string First, string Last, string Position)> People(SqliteConnection db, long rid, string ids)
    {
        var people = new List<(string, string, string)>();
        foreach (var id in ids.Split(',', StringSplitOptions.RemoveEmptyEntries | StringSplitOptions.TrimEntries))
        {
            using var command = DesktopRoutes.Command(db, "SELECT first_name, last_name, position FROM contacts WHERE lid = $lid AND rid = $rid",
                ("$lid", long.TryParse(id, out var lid) ? lid : 0), ("$rid", rid));
            using var row = command.ExecuteReader();
            if (row.Read()) people.Add((row.GetString(0), row.GetString(1), row.GetString(2)));
        }
        return people;
    }

    // sn (meeting id), z (invitation text), st (footer), c / c2 (font sizes), lidy: one page per
    // recipient with the meeting, its date and time and its agenda (wd=1, "Otwórz w Wordzie", gets the
    // same HTML, which Word opens).
    static string Invitations(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        using var command = DesktopRoutes.Command(db, """
            SELECT COALESCE(g.meeting_name, 'Sesja') || ' nr ' || m.number, m.date, m.time
            FROM meetings m JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid
            WHERE m.id = $sn AND s.rid = $rid
            """, ("$sn", DesktopRoutes.Number(form, "sn")), ("$rid", rid));
        using var row = command.ExecuteReader();
        if (!row.Read()) return "error";
        var (meeting, date, time) = (row.GetString(0), row.GetString(1), row.GetString(2));
        var agenda = DesktopRoutes.Lines(db, "SELECT number || ' ' || name FROM agenda_points WHERE session_id = $sn ORDER BY position, pid",
            ("$sn", DesktopRoutes.Number(form, "sn"))).Split("\r\n", StringSplitOptions.RemoveEmptyEntries);
        var size = int.TryParse(form["c"], out var c) ? c : 14;
        var footerSize = int.TryParse(form["c2"], out var c2) ? c2 : size;
        var body = new StringBuilder();
        foreach (var (first, last, position) in People(db, rid, form["lidy"].ToString()))
        {
            body.Append($"<div style=\"page-break-after:always;font-size:{size}pt\"><p style=\"text-align:right\">{Html(position)}<br><b>{Html(first + " " + last)}</b></p>");
            body.Append($"<p>{Html(form["z"].ToString())}</p><h2>{Html(meeting)}</h2><p>{date} {time}</p><ol>");
            foreach (var point in agenda) body.Append($"<li>{Html(point)}</li>");
            body.Append($"</ol><p style=\"font-size:{footerSize}pt\">{Html(form["st"].ToString())}</p></div>");
        }
        return Page(meeting, body.ToString());
    }

    // lidy; w rows by k columns of labels on a sheet (w=1, k=1 with sz, wys in mm: an envelope a page).
    static string Labels(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        var rows = Math.Max(1, DesktopRoutes.Number(form, "w"));
        var columns = Math.Max(1, DesktopRoutes.Number(form, "k"));
        var people = People(db, rid, form["lidy"].ToString());
        var body = new StringBuilder();
        for (var i = 0; i < people.Count; i += (int)(rows * columns))
        {
            body.Append("<table style=\"width:100%;page-break-after:always\">");
            for (var r = 0; r < rows; r++)
            {
                body.Append("<tr>");
                for (var k = 0; k < columns; k++)
                {
                    var n = i + r * (int)columns + k;
                    body.Append(n < people.Count ? $"<td>{Html(people[n].Position)}<br><b>{Html(people[n].First + " " + people[n].Last)}</b></td>" : "<td></td>");
                }
                body.Append("</tr>");
            }
            body.Append("</table>");
        }
        return Page(DesktopRoutes.Number(form, "typ") == 1 ? "Koperty" : "Etykiety", body.ToString());
    }

    // Signs the user in to the chat; lines "uid###name###1 (in the chat) or 0" of the council's other
    // users with the chat right.
    static string ChatUsers(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        using var present = DesktopRoutes.Command(db, "INSERT OR REPLACE INTO chat_presence (uid, time) VALUES ($uid, $time)", ("$uid", uid), ("$time", Now()));
        present.ExecuteNonQuery();
        return DesktopRoutes.Lines(db, """
            SELECT u.uid || '###' || u.name || '###' || (SELECT COUNT(*) FROM chat_presence p WHERE p.uid = u.uid)
            FROM users u JOIN user_rights r ON r.uid = u.uid
            WHERE u.rid = $rid AND u.uid <> $uid AND r.komunikator = 1 ORDER BY u.name
            """, ("$rid", rid), ("$uid", uid));
    }

    // do (the other user), tresc: kept for the other user of the same council; "ok".
    static string ChatSend(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        using var other = DesktopRoutes.Command(db, "SELECT COUNT(*) FROM users WHERE uid = $do AND rid = $rid", ("$do", DesktopRoutes.Number(form, "do")), ("$rid", rid));
        if ((long)other.ExecuteScalar()! == 0 || form["tresc"].ToString().Trim() == "") return "error";
        using var insert = DesktopRoutes.Command(db, "INSERT INTO chat_messages (from_uid, to_uid, time, body) VALUES ($uid, $do, $time, $body)",
            ("$uid", uid), ("$do", DesktopRoutes.Number(form, "do")), ("$time", Now()), ("$body", form["tresc"].ToString()));
        insert.ExecuteNonQuery();
        return "ok";
    }

    static string ChatSignOut(SqliteConnection db, IFormCollection form, long rid, long uid)
    {
        using var absent = DesktopRoutes.Command(db, "DELETE FROM chat_presence WHERE uid = $uid", ("$uid", uid));
        absent.ExecuteNonQuery();
        return "ok";
    }
}
