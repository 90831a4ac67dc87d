// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) interpellations
// (list and one interpellation as pages, edit, answers as text or file, attachments, print page, the
// new-items counter), registers of documents (a register's settings, an act's settings, the register
// pages) and task schedules (tasks of a meeting's schedule). Form POSTs end in uid and ukod of the
// signed-in user; pages and uploads carry them in the query string. An unknown pair gets "error".
using System.Globalization;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Data.Sqlite;

static class RejestryRoutes
{
    // Field, list and section separators of the edit and task replies.
    const string Field = "#$%&", Section = "|##|", ActField = "##$%#$";

    // An attachment (act) of the council: its register is the one set for it, else the one its
    // resolution was approved in, else the council's resolutions register (registers.type 1).
    const string Acts = """
        FROM attachments a JOIN agenda_points p ON p.pid = a.pid JOIN meetings m ON m.id = p.session_id JOIN sessions s ON s.id = m.id
        LEFT JOIN register_acts ra ON ra.zid = a.zid LEFT JOIN resolutions r ON r.zid = a.zid AND r.adopted = 1
        WHERE s.rid = $rid
        """;
    const string ActRegister = "COALESCE(ra.lid, r.lid, (SELECT id FROM registers WHERE rid = $rid AND type = 1 ORDER BY id LIMIT 1), 0)";

    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var paths = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, string>>
        {
            ["/v5/interpelacje_check.asp"] = NewInterpellations,             // Form1.BackgroundWorkerSMS
            ["/v11/interpelacja_edycja.asp"] = EditInterpellation,           // edycja (Load)
            ["/v5/interpelacja_zapisz.asp"] = SaveInterpellation,            // edycja (Zapisz)
            ["/v5/interpelacja_usun.asp"] = DeleteInterpellation,            // edycja (Usuń zapytanie)
            ["/v5/interpelacja_dodaj_odpowiedz.asp"] = AddAnswer,            // interpelacja (Dodaj odpowiedź)
            ["/v5/interpelacja_odpowiedz_usun.asp"] = DeleteAnswer,          // interpelacja.usunodp
            ["/pobierz_rejestr.asp"] = Register,                             // rejestr_edycja (Load)
            ["/zapisz_rejestr.asp"] = SaveRegister,                          // rejestr_edycja (zapisz, usuń rejestr)
            ["/v2/otworz_akt.asp"] = Act,                                    // rejestr_edytor (Load)
            ["/v2/zapisz_w_rejestrze.asp"] = SaveAct,                        // rejestr_edytor (Zapisz)
            ["/v2/otworz_zadanie.asp"] = Task,                               // zadanie (Load)
            ["/v2/dodaj_zadanie.asp"] = SaveTask,                            // zadanie (Zapisz zadanie)
            ["/v2/usun_zadanie.asp"] = DeleteTask,                           // zadanie (Usuń zadanie)
        };
        foreach (var (path, answer) in paths)
            app.Map(path, context => DesktopRoutes.Signed(context, open, answer));

        var pages = new Dictionary<string, Func<SqliteConnection, HttpRequest, long, string>>
        {
            ["/v5/interpelacje.asp"] = InterpellationsPage,                  // interpelacje.otworz_adres
            ["/v5/interpelacja.asp"] = InterpellationPage,                   // interpelacja.otworz_adres
            ["/v5/interpelacja_druk.asp"] = PrintPage,                       // interpelacja.eksport_pdf (wkhtmltopdf)
            ["/rejestr_uchwal.asp"] = AllRegistersPage,                      // rejestr_uchwal.otworz_url
            ["/v3/rejestr.asp"] = RegisterPage,                              // rejestr_uchwal (Load)
            ["/v2/harmonogram.asp"] = SchedulePage,                          // harmonogram (Load)
        };
        foreach (var (path, page) in pages)
            app.Map(path, context => Page(context, open, page));
        app.Map("/v5/interpelacja_wyslij_plik.asp", context => UploadFile(context, open));  // interpelacja.dodaj_zalacznik
        app.MapGet("/v5/interpelacja_plik.asp", context => DownloadFile(context, open));    // links of /v5/interpelacja.asp
    }

    // The number of the council's interpellations that have no answer yet.
    static string NewInterpellations(SqliteConnection db, IFormCollection form, long rid) => Convert.ToString(ZalacznikiRoutes.Scalar(db,
        "SELECT COUNT(*) FROM interpellations i WHERE i.rid = $rid AND NOT EXISTS (SELECT 1 FROM interpellation_answers o WHERE o.iid = i.id)",
        ("$rid", rid)), CultureInfo.InvariantCulture)!;

    // id (0 = new), ikod: "author#$%&type#$%&time#$%&subject#$%&number#$%&public#$%&content|##|type|name#$%&...
    // |##|author|name#$%&..." (authors: the council's contacts); "error" for an unknown interpellation.
    static string EditInterpellation(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        string fields;
        if (id == 0)
            fields = string.Join(Field, 0, 0, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture), "", "", 0, "");
        else
        {
            using var row = DesktopRoutes.Command(db, "SELECT author, type, time, subject, number, public, content FROM interpellations WHERE id = $id AND kod = $kod AND rid = $rid",
                ("$id", id), ("$kod", form["ikod"].ToString()), ("$rid", rid)).ExecuteReader();
            if (!row.Read())
                return "error";
            fields = string.Join(Field, Enumerable.Range(0, 7).Select(i => Convert.ToString(row.GetValue(i), CultureInfo.InvariantCulture)));
        }
        var types = DesktopRoutes.Lines(db, "SELECT id || '|' || name FROM interpellation_types WHERE rid = $rid ORDER BY id", ("$rid", rid));
        var authors = DesktopRoutes.Lines(db, "SELECT lid || '|' || first_name || ' ' || last_name FROM contacts WHERE rid = $rid ORDER BY last_name, first_name", ("$rid", rid));
        return string.Join(Section, fields, List(types), List(authors));
    }

    // czas, id (0 = new), kod (newint for a new one), typ, numer, autor, temat, pb, tresc: "ok".
    static string SaveInterpellation(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        var values = new (string, object)[]
        {
            ("$time", form["czas"].ToString()), ("$type", DesktopRoutes.Number(form, "typ")), ("$number", form["numer"].ToString()),
            ("$author", DesktopRoutes.Number(form, "autor")), ("$subject", form["temat"].ToString()), ("$public", DesktopRoutes.Number(form, "pb")),
            ("$content", form["tresc"].ToString()), ("$rid", rid), ("$uid", DesktopRoutes.Number(form, "uid")), ("$id", id), ("$kod", form["kod"].ToString()),
        };
        if (form["tresc"].ToString() == "")
            return "error";
        if (id == 0 && form["kod"] == "newint")
            return ZalacznikiRoutes.Execute(db, """
                INSERT INTO interpellations (rid, kod, author, type, time, subject, number, public, content, uid)
                VALUES ($rid, $code, $author, $type, $time, $subject, $number, $public, $content, $uid)
                """, [.. values, ("$code", RandomNumberGenerator.GetHexString(12, true))]) == 1 ? "ok" : "error";
        return ZalacznikiRoutes.Execute(db, """
            UPDATE interpellations SET author = $author, type = $type, time = $time, subject = $subject, number = $number, public = $public, content = $content
            WHERE id = $id AND kod = $kod AND rid = $rid
            """, values) == 1 ? "ok" : "error";
    }

    // id, kod: deletes the interpellation with its answers and attachments; "ok".
    static string DeleteInterpellation(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = Interpellation(db, DesktopRoutes.Number(form, "id"), form["kod"].ToString(), rid);
        if (id is null)
            return "error";
        foreach (var table in new[] { "interpellation_answers", "interpellation_attachments" })
            ZalacznikiRoutes.Execute(db, $"DELETE FROM {table} WHERE iid = $id", ("$id", id));
        return ZalacznikiRoutes.Execute(db, "DELETE FROM interpellations WHERE id = $id", ("$id", id)) == 1 ? "ok" : "error";
    }

    // id, ikod, tresc: a text answer to the interpellation; "ok".
    static string AddAnswer(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = Interpellation(db, DesktopRoutes.Number(form, "id"), form["ikod"].ToString(), rid);
        if (id is null || form["tresc"].ToString() == "")
            return "error";
        ZalacznikiRoutes.Execute(db, "INSERT INTO interpellation_answers (iid, text, uid, time) VALUES ($iid, $text, $uid, datetime('now', 'localtime'))",
            ("$iid", id), ("$text", form["tresc"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid")));
        return "ok";
    }

    // id (of the answer), kod (of its interpellation): deletes the answer; "ok".
    static string DeleteAnswer(SqliteConnection db, IFormCollection form, long rid) => ZalacznikiRoutes.Execute(db, """
        DELETE FROM interpellation_answers WHERE id = $id AND iid IN (SELECT id FROM interpellations WHERE kod = $kod AND rid = $rid)
        """, ("$id", DesktopRoutes.Number(form, "id")), ("$kod", form["kod"].ToString()), ("$rid", rid)) == 1 ? "ok" : "error";

    // id: "name##symbol" of the council's register; "error" for an unknown one.
    static string Register(SqliteConnection db, IFormCollection form, long rid) =>
        ZalacznikiRoutes.Scalar(db, "SELECT name || '##' || symbol FROM registers WHERE id = $id AND rid = $rid", ("$id", DesktopRoutes.Number(form, "id")), ("$rid", rid)) as string ?? "error";

    // id (0 = new), symbol, nazwa: saves the register; with akcja=usun deletes it. "ok"; "error" for an
    // empty name or an unknown register.
    static string SaveRegister(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        if (form["akcja"] == "usun")
            return ZalacznikiRoutes.Execute(db, "DELETE FROM registers WHERE id = $id AND rid = $rid", ("$id", id), ("$rid", rid)) == 1 ? "ok" : "error";
        if (form["nazwa"].ToString().Trim() == "")
            return "error";
        var sql = id == 0
            ? "INSERT INTO registers (rid, name, symbol) VALUES ($rid, $name, $symbol)"
            : "UPDATE registers SET name = $name, symbol = $symbol WHERE id = $id AND rid = $rid";
        return ZalacznikiRoutes.Execute(db, sql, ("$rid", rid), ("$id", id), ("$name", form["nazwa"].ToString()), ("$symbol", form["symbol"].ToString())) == 1 ? "ok" : "error";
    }

    // id (zid): "number##$%#$register##$%#$title##$%#$basis##$%#$announced##$%#$announcement date##$%#$period
    // ##$%#$from##$%#$to##$%#$notes"; the number is the approved resolution's until one is set.
    static string Act(SqliteConnection db, IFormCollection form, long rid) => ZalacznikiRoutes.Scalar(db, $"""
        SELECT COALESCE(ra.number, r.full_number, '') || '{ActField}' || {ActRegister} || '{ActField}' || a.name || '{ActField}' ||
               COALESCE(ra.basis, '') || '{ActField}' || COALESCE(ra.announced, 0) || '{ActField}' || COALESCE(ra.announce, '') || '{ActField}' ||
               COALESCE(ra.period, 0) || '{ActField}' || COALESCE(ra.valid_from, '') || '{ActField}' || COALESCE(ra.valid_to, '') || '{ActField}' ||
               COALESCE(ra.notes, '')
        {Acts} AND a.zid = $zid
        """, ("$zid", DesktopRoutes.Number(form, "id")), ("$rid", rid)) as string ?? "error";

    // id (zid), rejestr, numer, og, ob, uwagi, tod, tdo, dog, podstawa: the act's settings; its id.
    static string SaveAct(SqliteConnection db, IFormCollection form, long rid)
    {
        var zid = DesktopRoutes.Number(form, "id");
        if (ZalacznikiRoutes.Scalar(db, $"SELECT a.zid {Acts} AND a.zid = $zid", ("$zid", zid), ("$rid", rid)) is null ||
            ZalacznikiRoutes.Scalar(db, "SELECT id FROM registers WHERE id = $lid AND rid = $rid", ("$lid", DesktopRoutes.Number(form, "rejestr")), ("$rid", rid)) is null)
            return "error";
        ZalacznikiRoutes.Execute(db, """
            INSERT OR REPLACE INTO register_acts (zid, lid, number, basis, announced, announce, period, valid_from, valid_to, notes, uid, time)
            VALUES ($zid, $lid, $number, $basis, $og, $dog, $ob, $tod, $tdo, $notes, $uid, datetime('now', 'localtime'))
            """, ("$zid", zid), ("$lid", DesktopRoutes.Number(form, "rejestr")), ("$number", form["numer"].ToString()), ("$basis", form["podstawa"].ToString()),
            ("$og", DesktopRoutes.Number(form, "og")), ("$dog", form["dog"].ToString()), ("$ob", DesktopRoutes.Number(form, "ob")),
            ("$tod", form["tod"].ToString()), ("$tdo", form["tdo"].ToString()), ("$notes", form["uwagi"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid")));
        return zid.ToString(CultureInfo.InvariantCulture);
    }

    // id: "status#$%&deadline#$%&title#$%&text|##|name|lid#$%&name|lid"; "error" for an unknown task.
    static string Task(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        var task = ZalacznikiRoutes.Scalar(db, $"""
            SELECT t.status || '{Field}' || t.deadline || '{Field}' || t.title || '{Field}' || t.text
            FROM tasks t JOIN sessions s ON s.id = t.tid WHERE t.id = $id AND s.rid = $rid
            """, ("$id", id), ("$rid", rid)) as string;
        if (task is null)
            return "error";
        var people = DesktopRoutes.Lines(db, """
            SELECT c.first_name || ' ' || c.last_name || '|' || c.lid FROM task_people tp JOIN contacts c ON c.lid = tp.lid
            WHERE tp.task_id = $id ORDER BY c.last_name, c.first_name
            """, ("$id", id));
        return task + Section + List(people);
    }

    // id (0 = new), tid (the meeting, for a new task), status, deadline, tytul, lidy=12,7, tresc: "ok".
    static string SaveTask(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        if (form["tytul"].ToString() == "")
            return "error";
        var values = new (string, object)[]
        {
            ("$status", DesktopRoutes.Number(form, "status")), ("$deadline", form["deadline"].ToString()), ("$title", form["tytul"].ToString()),
            ("$text", form["tresc"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid")), ("$id", id), ("$tid", DesktopRoutes.Number(form, "tid")), ("$rid", rid),
        };
        if (id == 0)
            id = ZalacznikiRoutes.Scalar(db, """
                INSERT INTO tasks (tid, status, deadline, title, text, uid) SELECT id, $status, $deadline, $title, $text, $uid
                FROM sessions WHERE id = $tid AND rid = $rid RETURNING id
                """, values) as long? ?? 0;
        else if (ZalacznikiRoutes.Execute(db, """
            UPDATE tasks SET status = $status, deadline = $deadline, title = $title, text = $text
            WHERE id = $id AND tid IN (SELECT id FROM sessions WHERE rid = $rid)
            """, values) == 0)
            id = 0;
        if (id == 0)
            return "error";
        ZalacznikiRoutes.Execute(db, "DELETE FROM task_people WHERE task_id = $id", ("$id", id));
        foreach (var lid in form["lidy"].ToString().Split(',', StringSplitOptions.RemoveEmptyEntries))
            ZalacznikiRoutes.Execute(db, "INSERT OR IGNORE INTO task_people (task_id, lid) SELECT $id, lid FROM contacts WHERE lid = $lid AND rid = $rid",
                ("$id", id), ("$lid", long.TryParse(lid, out var n) ? n : 0), ("$rid", rid));
        return "ok";
    }

    // id: deletes the task; "ok".
    static string DeleteTask(SqliteConnection db, IFormCollection form, long rid)
    {
        var id = DesktopRoutes.Number(form, "id");
        ZalacznikiRoutes.Execute(db, "DELETE FROM task_people WHERE task_id IN (SELECT t.id FROM tasks t JOIN sessions s ON s.id = t.tid WHERE t.id = $id AND s.rid = $rid)", ("$id", id), ("$rid", rid));
        return ZalacznikiRoutes.Execute(db, "DELETE FROM tasks WHERE id = $id AND tid IN (SELECT id FROM sessions WHERE rid = $rid)", ("$id", id), ("$rid", rid)) == 1 ? "ok" : "error";
    }

    // ?v&ukod&kid&uid&lnrnd: the council's interpellations; the page calls interpelacje.podglad(id, kod,
    // name) and edycja(id, kod, name).
    static string InterpellationsPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head("Interpelacje i zapytania").Append("<table>");
        foreach (var r in ZalacznikiRoutes.Rows(db, """
            SELECT i.id, i.kod, COALESCE(t.name, ''), i.number, i.subject, COALESCE(c.first_name || ' ' || c.last_name, ''), i.time,
                   (SELECT COUNT(*) FROM interpellation_answers o WHERE o.iid = i.id)
            FROM interpellations i LEFT JOIN interpellation_types t ON t.id = i.type LEFT JOIN contacts c ON c.lid = i.author
            WHERE i.rid = $rid ORDER BY i.time DESC, i.id DESC
            """, ("$rid", rid)))
        {
            var call = $"({r[0]}, '{Js(r[1])}', '{Js(r[2])}');return false";
            html.Append($"<tr id=\"i{r[0]}\"><td>{Enc(r[2])} {Enc(r[3])}</td><td>{Enc(r[4])}</td><td>{Enc(r[5])}</td><td>{Enc(r[6])}</td>")
                .Append($"<td>odpowiedzi: {r[7]}</td><td><a href=\"#\" onclick=\"window.external.podglad{Enc(call)}\">Podgląd</a> ")
                .Append($"<a href=\"#\" onclick=\"window.external.edycja{Enc(call)}\">Edycja</a></td></tr>");
        }
        return html.Append("</table></body></html>").ToString();
    }

    // ?ikod&iid&v&ukod&kid&uid&lnrnd: one interpellation with its answers and attachments; the page calls
    // interpelacja.drukuj/eksport_pdf(answer, id, kod), dodaj_zalacznik(typ) and usunodp(id, kod).
    static string InterpellationPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var (iid, kod) = (Number(request.Query, "iid"), request.Query["ikod"].ToString());
        var html = InterpellationHead(db, iid, kod, rid);
        if (html is null)
            return "error";
        html.Append($"<p><a href=\"#\" onclick=\"{Enc($"window.external.drukuj(0, {iid}, '{Js(kod)}');return false")}\">Drukuj</a> ")
            .Append($"<a href=\"#\" onclick=\"{Enc($"window.external.eksport_pdf(0, {iid}, '{Js(kod)}');return false")}\">PDF</a></p><h2>Odpowiedzi</h2><ul>");
        foreach (var r in ZalacznikiRoutes.Rows(db, "SELECT id, text, file_name, time FROM interpellation_answers WHERE iid = $iid ORDER BY id", ("$iid", iid)))
        {
            var content = (string)r[2] == "" ? Enc(r[1]) : FileLink(1, r[0], kod, r[2]);
            html.Append($"<li id=\"o{r[0]}\">{Enc(r[3])}: {content} ")
                .Append($"<a href=\"#\" onclick=\"{Enc($"window.external.drukuj(1, {r[0]}, '{Js(kod)}');return false")}\">Drukuj</a> ")
                .Append($"<a href=\"#\" onclick=\"{Enc($"window.external.eksport_pdf(1, {r[0]}, '{Js(kod)}');return false")}\">PDF</a> ")
                .Append($"<a href=\"#\" onclick=\"{Enc($"window.external.usunodp({r[0]}, '{Js(kod)}');return false")}\">Usuń</a></li>");
        }
        html.Append("</ul><h2>Załączniki</h2><ul>");
        foreach (var r in ZalacznikiRoutes.Rows(db, "SELECT id, file_name FROM interpellation_attachments WHERE iid = $iid ORDER BY id", ("$iid", iid)))
            html.Append($"<li>{FileLink(2, r[0], kod, r[1])}</li>");
        return html.Append("</ul><p><a href=\"#\" onclick=\"window.external.dodaj_zalacznik(2);return false\">Dodaj załącznik</a></p></body></html>").ToString();
    }

    // ?v&ukod&kid&odpowiedz&uid&id&iid&kod: the interpellation (odpowiedz=0) with all its answers, or its
    // answer id (odpowiedz=1), for printing.
    static string PrintPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var (iid, kod) = (Number(request.Query, "iid"), request.Query["kod"].ToString());
        var html = InterpellationHead(db, iid, kod, rid);
        if (html is null)
            return "error";
        var answers = ZalacznikiRoutes.Rows(db, "SELECT time, text, file_name FROM interpellation_answers WHERE iid = $iid AND ($one = 0 OR id = $id) ORDER BY id",
            ("$iid", iid), ("$one", Number(request.Query, "odpowiedz")), ("$id", Number(request.Query, "id")));
        foreach (var r in answers)
            html.Append($"<h2>Odpowiedź z {Enc(r[0])}</h2><p>{((string)r[2] == "" ? Enc(r[1]) : "Odpowiedź w pliku: " + Enc(r[2]))}</p>");
        return html.Append("</body></html>").ToString();
    }

    // ?v&ukod&kid&uid&lnrnd: every register of the council with its acts.
    static string AllRegistersPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head("Rejestry");
        foreach (var r in ZalacznikiRoutes.Rows(db, "SELECT id, name, symbol FROM registers WHERE rid = $rid ORDER BY id", ("$rid", rid)))
            ActList(html.Append($"<h2>{Enc(r[1])} ({Enc(r[2])})</h2>"), db, request, rid, (long)r[0]);
        return html.Append("</body></html>").ToString();
    }

    // ?id&typ&v&ukod&kid&uid&lnrnd: the acts of one register.
    static string RegisterPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var name = ZalacznikiRoutes.Scalar(db, "SELECT name FROM registers WHERE id = $id AND rid = $rid", ("$id", Number(request.Query, "id")), ("$rid", rid)) as string;
        return name is null ? "error" : ActList(Head(name), db, request, rid, Number(request.Query, "id")).Append("</body></html>").ToString();
    }

    // The acts in the register lid: the document opens through otworz_uchwale(url), a right click calls
    // rcmenu(zid), "Ustawienia" calls rejestr_otworz_dokument(zid, lid).
    static StringBuilder ActList(StringBuilder html, SqliteConnection db, HttpRequest request, long rid, long lid)
    {
        html.Append("<table>");
        foreach (var r in ZalacznikiRoutes.Rows(db, $"""
            SELECT a.zid, COALESCE(ra.number, r.full_number, ''), a.name, m.id, a.file_name, COALESCE(ra.announce, ''), COALESCE(ra.notes, '')
            {Acts} AND (a.register = 1 OR ra.zid IS NOT NULL OR r.zid IS NOT NULL) AND {ActRegister} = $lid
            ORDER BY m.date, a.zid
            """, ("$rid", rid), ("$lid", lid)))
        {
            var url = $"{request.Scheme}://{request.Host}/zalaczniki/{r[3]}/{r[4]}?dwnid={Number(request.Query, "uid")}&ukod={WebUtility.UrlEncode(request.Query["ukod"])}";
            html.Append($"<tr id=\"a{r[0]}\" oncontextmenu=\"window.external.rcmenu({r[0]});return false\"><td>{Enc(r[1])}</td>")
                .Append($"<td><a href=\"#\" onclick=\"{Enc($"window.external.otworz_uchwale('{Js(url)}');return false")}\">{Enc(r[2])}</a></td>")
                .Append($"<td>{Enc(r[5])}</td><td>{Enc(r[6])}</td>")
                .Append($"<td><a href=\"#\" onclick=\"window.external.rejestr_otworz_dokument({r[0]}, {lid});return false\">Ustawienia</a></td></tr>");
        }
        return html.Append("</table>");
    }

    // ?tid&v&ukod&kid&uid&lnrnd: the tasks of the meeting's schedule; the page calls otworz_zadanie(id).
    static string SchedulePage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head("Harmonogram").Append("<table>");
        foreach (var r in ZalacznikiRoutes.Rows(db, """
            SELECT t.id, t.title, t.deadline, COALESCE(st.name, ''),
                   COALESCE((SELECT group_concat(c.first_name || ' ' || c.last_name, ', ') FROM task_people tp JOIN contacts c ON c.lid = tp.lid WHERE tp.task_id = t.id), '')
            FROM tasks t JOIN sessions s ON s.id = t.tid LEFT JOIN task_statuses st ON st.id = t.status
            WHERE t.tid = $tid AND s.rid = $rid ORDER BY t.id
            """, ("$tid", Number(request.Query, "tid")), ("$rid", rid)))
            html.Append($"<tr id=\"z{r[0]}\"><td><a href=\"#\" onclick=\"window.external.otworz_zadanie({r[0]});return false\">{Enc(r[1])}</a></td>")
                .Append($"<td>{Enc(r[2])}</td><td>{Enc(r[3])}</td><td>{Enc(r[4])}</td></tr>");
        return html.Append("</table></body></html>").ToString();
    }

    // ?typ=<1 answer|2 attachment>&kid&iid&uid&ukod&ikod, the file as the multipart field "file": "ok".
    static async Task UploadFile(HttpContext context, Func<SqliteConnection> open)
    {
        var query = context.Request.Query;
        var file = context.Request.HasFormContentType ? (await context.Request.ReadFormAsync()).Files["file"] : null;
        using var db = open();
        var iid = User(db, query) is long rid ? Interpellation(db, Number(query, "iid"), query["ikod"].ToString(), rid) : null;
        if (file is null || iid is null)
        {
            await DesktopRoutes.Reply(context, "error");
            return;
        }
        using var data = new MemoryStream();
        await file.CopyToAsync(data);
        var table = Number(query, "typ") == 1 ? "interpellation_answers" : "interpellation_attachments";
        ZalacznikiRoutes.Execute(db, $"INSERT INTO {table} (iid, file_name, data, uid, time) VALUES ($iid, $name, $data, $uid, datetime('now', 'localtime'))",
            ("$iid", iid), ("$name", Path.GetFileName(file.FileName)), ("$data", data.ToArray()), ("$uid", Number(query, "uid")));
        await DesktopRoutes.Reply(context, "ok");
    }

    // ?typ=<1 answer|2 attachment>&id&ikod: the file's bytes.
    static async Task DownloadFile(HttpContext context, Func<SqliteConnection> open)
    {
        var query = context.Request.Query;
        using var db = open();
        var table = Number(query, "typ") == 1 ? "interpellation_answers" : "interpellation_attachments";
        if (ZalacznikiRoutes.Scalar(db, $"SELECT f.data FROM {table} f JOIN interpellations i ON i.id = f.iid WHERE f.id = $id AND i.kod = $kod",
                ("$id", Number(query, "id")), ("$kod", query["ikod"].ToString())) is not byte[] data)
        {
            context.Response.StatusCode = StatusCodes.Status404NotFound;
            return;
        }
        context.Response.ContentType = "application/octet-stream";
        await context.Response.Body.WriteAsync(data);
    }

    // A page for the user of ?uid&ukod; "error" for an unknown user.
    internal static async Task Page(HttpContext context, Func<SqliteConnection> open, Func<SqliteConnection, HttpRequest, long, string> page)
    {
        using var db = open();
        var body = User(db, context.Request.Query) is long rid ? page(db, context.Request, rid) : "error";
        context.Response.ContentType = body == "error" ? "text/plain; charset=utf-8" : "text/html; charset=utf-8";
        await context.Response.WriteAsync(body);
    }

    // The interpellation's heading and content as the start of a page, or null for an unknown one.
    static StringBuilder? InterpellationHead(SqliteConnection db, long iid, string kod, long rid)
    {
        var r = ZalacznikiRoutes.Rows(db, """
            SELECT COALESCE(t.name, ''), i.number, i.subject, COALESCE(c.first_name || ' ' || c.last_name, ''), i.time, i.content
            FROM interpellations i LEFT JOIN interpellation_types t ON t.id = i.type LEFT JOIN contacts c ON c.lid = i.author
            WHERE i.id = $iid AND i.kod = $kod AND i.rid = $rid
            """, ("$iid", iid), ("$kod", kod), ("$rid", rid)).FirstOrDefault();
        if (r is null)
            return null;
        return Head($"{r[0]} {r[1]}").Append($"<h2>{Enc(r[2])}</h2><p>{Enc(r[3])}, {Enc(r[4])}</p><p>{Enc(r[5])}</p>");
    }

    // The id of the council's interpellation id with the code kod, or null.
    static object? Interpellation(SqliteConnection db, long id, string kod, long rid) =>
        ZalacznikiRoutes.Scalar(db, "SELECT id FROM interpellations WHERE id = $id AND kod = $kod AND rid = $rid", ("$id", id), ("$kod", kod), ("$rid", rid));

    static long? User(SqliteConnection db, IQueryCollection query) =>
        ZalacznikiRoutes.Scalar(db, "SELECT rid FROM users WHERE uid = $uid AND ukod = $ukod", ("$uid", Number(query, "uid")), ("$ukod", query["ukod"].ToString())) as long?;

    static string FileLink(int typ, object id, string kod, object name) =>
        $"<a href=\"/v5/interpelacja_plik.asp?typ={typ}&amp;id={id}&amp;ikod={WebUtility.UrlEncode(kod)}\">{Enc(name)}</a>";

    internal static StringBuilder Head(string title) =>
        new($"<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>{Enc(title)}</title></head><body><h1>{Enc(title)}</h1>");

    // CRLF-ended lines as one "#$%&"-separated list.
    static string List(string lines) => string.Join(Field, lines.Split("\r\n", StringSplitOptions.RemoveEmptyEntries));

    internal static string Enc(object? text) => WebUtility.HtmlEncode(Convert.ToString(text, CultureInfo.InvariantCulture) ?? "");

    internal static string Js(object text) => ((string)text).Replace("\\", "\\\\").Replace("'", "\\'");

    internal static long Number(IQueryCollection query, string key) =>
        long.TryParse(query[key].ToString().Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out var n) ? n : 0;
}
