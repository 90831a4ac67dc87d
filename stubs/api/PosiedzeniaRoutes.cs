// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) council sessions,
// committee and board meetings, agenda, discussion sign-up and breaks. Form POSTs ending in uid and
// ukod of the signed-in user (an unknown pair gets "error"); list lines end in CRLF.
using System.Globalization;
using System.Net;
using System.Security.Cryptography;
using Microsoft.Data.Sqlite;

static class PosiedzeniaRoutes
{
    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var paths = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, string>>
        {
            ["/edycja_sesji.asp"] = EditSession,                // dodaj_nowa_sesje, edycja_posiedzenia_zarzadu (Load)
            ["/zapisz_nowa_sesje2.asp"] = SaveSession,          // dodaj_nowa_sesje, edycja_posiedzenia_zarzadu (OK)
            ["/pobierz_nazwe_komisji.asp"] = CommitteeName,     // dodaj_nowe_posiedzenie, edycja_posiedzenia
            ["/zapisz_nowe_posiedzenie.asp"] = AddMeeting,      // dodaj_nowe_posiedzenie
            ["/pobierz_posiedzenie.asp"] = Meeting,             // edycja_posiedzenia
            ["/zapisz_nowe_posiedzenie2.asp"] = SaveMeeting,    // edycja_posiedzenia
            ["/pobierz_punkt.asp"] = Point,                     // edytor.nowy_punkt
            ["/pobierz_punkt2.asp"] = Point2,                   // form_dodaj_ankiete.otworz_punkt
            ["/v5/dyskutuj.asp"] = Discuss,                     // Form1.fdyskutuj
            ["/admin/przerwa.asp"] = Break,                     // fPrzerwa (Load, Closing)
            ["/pobierz_sesje.asp"] = Sessions,                  // wybierz_posiedzenie.wczytaj_posiedzenia_old
            ["/pobierz_komisje_nowe.asp"] = CommitteeMeetings,  // wybierz_posiedzenie.wczytaj_posiedzenia_old
        };
        foreach (var (path, answer) in paths)
            app.Map(path, context => DesktopRoutes.Signed(context, open, answer));
        // Form1.TransmitujNaŻywo: the session id comes in the query string (getURL's params are empty).
        app.Map("/v7/pobierz_porzadek_nowy.asp", context => DesktopRoutes.Signed(context, open,
            (db, form, rid) => Agenda(db, context.Request.Query["id"].ToString(), rid)));
        // Pages the program opens in the system browser: the public page of a session by its code
        // (Form1.PokażWPrzeglądarce), the agenda as a document (Form1.generuj_porzadek_doc_id,
        // id, uid and ukod in the query string) and the session's recordings (Form1.OdtwórzNagranie).
        app.MapGet("/posiedzenie8/{kod}", (HttpContext context, string kod) => AgendaPage(context, open, "s.code = $key", kod, null));
        app.MapGet("/v7/porzadek_doc.asp", context => AgendaPage(context, open, "m.id = $key", context.Request.Query["id"].ToString(),
            (context.Request.Query["uid"].ToString(), context.Request.Query["ukod"].ToString())));
        app.MapGet("/soundplayer/demo.asp", context => Recordings(context, open));
    }

    // Form1.OdtwórzNagranie, in the system browser: id = session; a page of its recordings (sent by
    // 008_Record) to play, or with plik = recording id the MP3 itself.
    static async Task Recordings(HttpContext context, Func<SqliteConnection> open)
    {
        var id = context.Request.Query["id"].ToString();
        using var db = open();
        if (context.Request.Query.ContainsKey("plik"))
        {
            using var read = db.CreateCommand();
            read.CommandText = "SELECT mp3 FROM recordings WHERE id = $plik AND session_id = $id";
            read.Parameters.AddWithValue("$plik", context.Request.Query["plik"].ToString());
            read.Parameters.AddWithValue("$id", id);
            if (read.ExecuteScalar() is not byte[] mp3)
            {
                context.Response.StatusCode = StatusCodes.Status404NotFound;
                return;
            }
            context.Response.ContentType = "audio/mpeg";
            await context.Response.Body.WriteAsync(mp3);
            return;
        }
        var page = new System.Text.StringBuilder("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Nagrania posiedzenia</title></head><body><h1>Nagrania posiedzenia</h1>");
        foreach (var line in DesktopRoutes.Lines(db, "SELECT id || char(9) || time FROM recordings WHERE session_id = $id ORDER BY time, id", ("$id", id))
                     .Split("\r\n", StringSplitOptions.RemoveEmptyEntries))
        {
            var recording = line.Split('\t');
            page.Append("<p>").Append(WebUtility.HtmlEncode(recording[1])).Append("<br><audio controls src=\"/soundplayer/demo.asp?id=")
                .Append(WebUtility.UrlEncode(id)).Append("&amp;plik=").Append(recording[0]).Append("\"></audio></p>");
        }
        page.Append("</body></html>");
        context.Response.ContentType = "text/html; charset=utf-8";
        await context.Response.WriteAsync(page.ToString());
    }

    // An HTML page of the meeting that key picks (where = its condition): title, time, signature and
    // the agenda. With a user (uid, ukod) only a meeting of that user's council; "error" otherwise.
    static async Task AgendaPage(HttpContext context, Func<SqliteConnection> open, string where, string key, (string Uid, string Ukod)? user)
    {
        using var db = open();
        var rid = user is { } u
            ? DesktopRoutes.Lines(db, "SELECT rid FROM users WHERE uid = $uid AND ukod = $ukod", ("$uid", u.Uid), ("$ukod", u.Ukod)).TrimEnd()
            : "";
        if (user is not null && rid == "")
        {
            await DesktopRoutes.Reply(context, "error");
            return;
        }
        var meeting = DesktopRoutes.Lines(db, $"""
            SELECT m.id || char(9) || {Title} || char(9) || m.time || char(9) || m.signature
            FROM meetings m JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid
            WHERE {where} AND ($rid = '' OR s.rid = $rid)
            """, ("$key", key), ("$rid", rid)).TrimEnd().Split('\t');
        if (meeting.Length < 4)
        {
            context.Response.StatusCode = StatusCodes.Status404NotFound;
            return;
        }
        var page = new System.Text.StringBuilder();
        page.Append("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>").Append(WebUtility.HtmlEncode(meeting[1])).Append("</title></head><body>");
        page.Append("<h1>").Append(WebUtility.HtmlEncode(meeting[1])).Append("</h1>");
        page.Append("<p>godz. ").Append(WebUtility.HtmlEncode(meeting[2])).Append(", ").Append(WebUtility.HtmlEncode(meeting[3])).Append("</p><h2>Porządek obrad</h2><ol>");
        foreach (var point in DesktopRoutes.Lines(db, "SELECT name FROM agenda_points WHERE session_id = $id ORDER BY position, pid", ("$id", meeting[0]))
                     .Split("\r\n", StringSplitOptions.RemoveEmptyEntries))
            page.Append("<li>").Append(WebUtility.HtmlEncode(point)).Append("</li>");
        page.Append("</ol></body></html>");
        context.Response.ContentType = "text/html; charset=utf-8";
        await context.Response.WriteAsync(page.ToString());
    }

    // Dates go out as the Polish short date, the text the forms' date pickers take.
    const string ShortDate = "dd.MM.yyyy";

    // kid, sid (0 = a new one), tid = board group for a board meeting. "ok", the edit flag (1/0), the
    // number (for a new one the next free number), the date and the signature, one a line.
    static string EditSession(SqliteConnection db, IFormCollection form, long rid)
    {
        var sid = DesktopRoutes.Number(form, "sid");
        var gid = DesktopRoutes.Number(form, "tid");
        if (!TermOf(db, DesktopRoutes.Number(form, "kid"), rid))
            return "error";
        if (sid == 0)
        {
            var next = DesktopRoutes.Lines(db,
                "SELECT COALESCE(MAX(number), 0) + 1 FROM meetings WHERE kid = $kid AND gid = $gid",
                ("$kid", DesktopRoutes.Number(form, "kid")), ("$gid", gid)).TrimEnd();
            return string.Join("\r\n", "ok", "0", next, DateTime.Today.ToString(ShortDate, CultureInfo.InvariantCulture), "");
        }
        var row = DesktopRoutes.Lines(db, """
            SELECT m.number || char(10) || COALESCE(strftime('%d.%m.%Y', m.date), m.date) || char(10) || m.signature FROM meetings m JOIN sessions s ON s.id = m.id
            WHERE m.id = $sid AND s.rid = $rid AND m.gid = $gid
            """, ("$sid", sid), ("$rid", rid), ("$gid", gid)).TrimEnd();
        return row == "" ? "error" : "ok\r\n1\r\n" + row.Replace("\n", "\r\n");
    }

    // tid (board), kid, numer, sid (0 = new), termin, syg, godzina. The session's id when saved, "0"
    // when another one of the term (and group) already has this number.
    static string SaveSession(SqliteConnection db, IFormCollection form, long rid)
    {
        var kid = DesktopRoutes.Number(form, "kid");
        var sid = DesktopRoutes.Number(form, "sid");
        var gid = DesktopRoutes.Number(form, "tid");
        if (!TermOf(db, kid, rid))
            return "error";
        var taken = DesktopRoutes.Lines(db,
            "SELECT id FROM meetings WHERE kid = $kid AND gid = $gid AND number = $numer AND id <> $sid",
            ("$kid", kid), ("$gid", gid), ("$numer", DesktopRoutes.Number(form, "numer")), ("$sid", sid));
        if (taken != "")
            return "0";
        if (sid == 0)
            sid = NewSession(db, rid);
        using var save = db.CreateCommand();
        save.CommandText = """
            INSERT INTO meetings (id, kid, gid, number, date, time, signature) VALUES ($sid, $kid, $gid, $numer, $termin, $godzina, $syg)
            ON CONFLICT (id) DO UPDATE SET number = excluded.number, date = excluded.date, time = excluded.time, signature = excluded.signature
            """;
        save.Parameters.AddWithValue("$sid", sid);
        save.Parameters.AddWithValue("$kid", kid);
        save.Parameters.AddWithValue("$gid", gid);
        save.Parameters.AddWithValue("$numer", DesktopRoutes.Number(form, "numer"));
        MeetingData(save, form);
        save.ExecuteNonQuery();
        return sid.ToString(CultureInfo.InvariantCulture);
    }

    // gid: "ok###name" of the council's group.
    static string CommitteeName(SqliteConnection db, IFormCollection form, long rid)
    {
        var name = DesktopRoutes.Lines(db, "SELECT name FROM groups WHERE gid = $gid AND rid = $rid",
            ("$gid", DesktopRoutes.Number(form, "gid")), ("$rid", rid)).TrimEnd();
        return name == "" ? "error" : "ok###" + name;
    }

    // gid, godzina, termin, syg: a new meeting of the group with the group's next number; its id.
    static string AddMeeting(SqliteConnection db, IFormCollection form, long rid)
    {
        var gid = DesktopRoutes.Number(form, "gid");
        var kid = DesktopRoutes.Lines(db, "SELECT kid FROM groups WHERE gid = $gid AND rid = $rid", ("$gid", gid), ("$rid", rid)).TrimEnd();
        if (kid == "")
            return "0";
        var id = NewSession(db, rid);
        using var insert = db.CreateCommand();
        insert.CommandText = """
            INSERT INTO meetings (id, kid, gid, number, date, time, signature)
            SELECT $id, $kid, $gid, COALESCE(MAX(number), 0) + 1, $termin, $godzina, $syg FROM meetings WHERE kid = $kid AND gid = $gid
            """;
        insert.Parameters.AddWithValue("$id", id);
        insert.Parameters.AddWithValue("$kid", kid);
        insert.Parameters.AddWithValue("$gid", gid);
        MeetingData(insert, form);
        insert.ExecuteNonQuery();
        return id.ToString(CultureInfo.InvariantCulture);
    }

    // pid: "ok", number, date, signature, gid, time, one a line.
    static string Meeting(SqliteConnection db, IFormCollection form, long rid)
    {
        var row = DesktopRoutes.Lines(db, """
            SELECT 'ok' || char(10) || m.number || char(10) || COALESCE(strftime('%d.%m.%Y', m.date), m.date) || char(10) || m.signature || char(10) || m.gid || char(10) || m.time
            FROM meetings m JOIN sessions s ON s.id = m.id WHERE m.id = $pid AND s.rid = $rid
            """, ("$pid", DesktopRoutes.Number(form, "pid")), ("$rid", rid)).TrimEnd();
        return row == "" ? "error" : row.Replace("\n", "\r\n");
    }

    // gid, godzina, termin, syg, pid: the meeting's new data; its id, or "0" when there is none.
    static string SaveMeeting(SqliteConnection db, IFormCollection form, long rid)
    {
        using var update = db.CreateCommand();
        update.CommandText = """
            UPDATE meetings SET gid = $gid, date = $termin, time = $godzina, signature = $syg
            WHERE id = $pid AND id IN (SELECT id FROM sessions WHERE rid = $rid)
            """;
        update.Parameters.AddWithValue("$gid", DesktopRoutes.Number(form, "gid"));
        MeetingData(update, form);
        update.Parameters.AddWithValue("$pid", DesktopRoutes.Number(form, "pid"));
        update.Parameters.AddWithValue("$rid", rid);
        return update.ExecuteNonQuery() > 0 ? form["pid"].ToString() : "0";
    }

    // A meeting's title, as the menus give it (m the meeting, g its group).
    internal const string Title = "COALESCE(g.meeting_name, 'Sesja') || ' nr ' || m.number || ' z dnia ' || m.date";

    // The title of meeting id of the council rid; "" for an unknown meeting or another council's.
    internal static string MeetingTitle(SqliteConnection db, object id, long rid) => DesktopRoutes.Lines(db, $"""
        SELECT {Title}
        FROM meetings m JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid
        WHERE m.id = $id AND s.rid = $rid
        """, ("$id", id), ("$rid", rid)).TrimEnd();

    // id (query): first line "ok###title", then "pid###number###name" of each agenda point.
    static string Agenda(SqliteConnection db, string id, long rid)
    {
        var title = MeetingTitle(db, id, rid);
        if (title == "")
            return "error";
        return "ok###" + title + "\r\n" + DesktopRoutes.Lines(db,
            "SELECT pid || '###' || number || '###' || name FROM agenda_points WHERE session_id = $id ORDER BY position, pid",
            ("$id", id));
    }

    // pid: "sid,session number,days from today to the meeting,point name (commas as ###),1 for a council session".
    static string Point(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT m.id || ',' || m.number || ',' || CAST(julianday(m.date) - julianday(date('now', 'localtime')) AS INTEGER) || ',' ||
               replace(p.name, ',', '###') || ',' || (m.gid = 0)
        FROM agenda_points p JOIN meetings m ON m.id = p.session_id JOIN sessions s ON s.id = m.id
        WHERE p.pid = $pid AND s.rid = $rid
        """, ("$pid", DesktopRoutes.Number(form, "pid")), ("$rid", rid)).TrimEnd();

    // pid: "point number###meeting###days since the meeting###point name".
    static string Point2(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT p.number || '###' || COALESCE(g.meeting_name, 'Sesja') || ' nr ' || m.number || '###' ||
               CAST(julianday(date('now', 'localtime')) - julianday(m.date) AS INTEGER) || '###' || p.name
        FROM agenda_points p JOIN meetings m ON m.id = p.session_id JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid
        WHERE p.pid = $pid AND s.rid = $rid
        """, ("$pid", DesktopRoutes.Number(form, "pid")), ("$rid", rid)).TrimEnd();

    // No parameters: signs the user up for the discussion or withdraws them; "1" signed up, "0" withdrawn.
    static string Discuss(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        INSERT INTO discussion_requests (uid, signed_up, time) VALUES ($uid, 1, datetime('now', 'localtime'))
        ON CONFLICT (uid) DO UPDATE SET signed_up = 1 - signed_up, time = excluded.time
        RETURNING signed_up
        """, ("$uid", DesktopRoutes.Number(form, "uid"))).TrimEnd();

    // ile (minutes), a = start / koniec: recorded; "ok".
    static string Break(SqliteConnection db, IFormCollection form, long rid)
    {
        using var insert = db.CreateCommand();
        insert.CommandText = "INSERT INTO breaks (uid, minutes, action, time) VALUES ($uid, $ile, $a, datetime('now', 'localtime'))";
        insert.Parameters.AddWithValue("$uid", DesktopRoutes.Number(form, "uid"));
        insert.Parameters.AddWithValue("$ile", DesktopRoutes.Number(form, "ile"));
        insert.Parameters.AddWithValue("$a", form["a"].ToString());
        insert.ExecuteNonQuery();
        return "ok";
    }

    // Lines "id,number,date" of the council sessions of the active term.
    static string Sessions(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT m.id || ',' || m.number || ',' || m.date FROM meetings m JOIN terms t ON t.kid = m.kid
        WHERE t.rid = $rid AND t.active = 1 AND m.gid = 0 ORDER BY m.date, m.id
        """, ("$rid", rid));

    // For each committee of the active term "0###gid###name", then "gid###id###date" of its meetings.
    static string CommitteeMeetings(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT line FROM (
            SELECT g.gid AS gid, '' AS date, 0 AS id, '0###' || g.gid || '###' || g.name AS line
            FROM groups g JOIN terms t ON t.kid = g.kid WHERE g.rid = $rid AND t.active = 1 AND g.meetings = 1
            UNION ALL
            SELECT g.gid, m.date, m.id, g.gid || '###' || m.id || '###' || m.date
            FROM groups g JOIN terms t ON t.kid = g.kid JOIN meetings m ON m.gid = g.gid
            WHERE g.rid = $rid AND t.active = 1 AND g.meetings = 1)
        ORDER BY gid, id <> 0, date, id
        """, ("$rid", rid));

    // termin, godzina, syg of the forms as $termin, $godzina, $syg.
    static void MeetingData(SqliteCommand command, IFormCollection form)
    {
        command.Parameters.AddWithValue("$termin", Date(form["termin"].ToString()));
        command.Parameters.AddWithValue("$godzina", form["godzina"].ToString());
        command.Parameters.AddWithValue("$syg", form["syg"].ToString());
    }

    static bool TermOf(SqliteConnection db, long kid, long rid) =>
        DesktopRoutes.Lines(db, "SELECT kid FROM terms WHERE kid = $kid AND rid = $rid", ("$kid", kid), ("$rid", rid)) != "";

    // A new row in sessions with its public code (/posiedzenie8/<code>); its id.
    static long NewSession(SqliteConnection db, long rid)
    {
        using var insert = db.CreateCommand();
        insert.CommandText = "INSERT INTO sessions (code, rid) VALUES ($code, $rid) RETURNING id";
        insert.Parameters.AddWithValue("$code", RandomNumberGenerator.GetString("abcdefghijkmnpqrstuvwxyz23456789", 8));
        insert.Parameters.AddWithValue("$rid", rid);
        return (long)insert.ExecuteScalar()!;
    }

    // The date picker's text as yyyy-MM-dd (Polish dd.MM.yyyy, else ISO or invariant short date); other text as it came.
    static string Date(string text) =>
        DateTime.TryParse(text, text.Contains('.') ? CultureInfo.GetCultureInfo("pl-PL") : CultureInfo.InvariantCulture, DateTimeStyles.None, out var date)
            ? date.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) : text;
}
