// Stand-in for the classic-ASP API: the pages that the desktop program (006_ralrero) opens in its own
// browser windows - the start page, the welcome page, an account's rights, a session (to view, to
// conduct, its agenda to edit, its questions), the accounts' sign-ins and the attendance reports.
// GETs with v, ukod, kid, uid, lnrnd (RejestryRoutes.Page); an unknown user or id gets "error".
using Microsoft.Data.Sqlite;
using static RejestryRoutes;
using static ZalacznikiRoutes;

static class StronyRoutes
{
    // A meeting's title, as the menus give it, and the meetings of the council $rid.
    const string Title = PosiedzeniaRoutes.Title;
    const string Meetings = "FROM meetings m JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid WHERE s.rid = $rid";

    // Scripts the program calls on a session page (InvokeScript) after it has stored the change: the page shows it anew.
    static readonly string Scripts = "<script>" + string.Concat(new[] { "punkt_zakonczony", "usun_zalacznik", "dodaj_zalacznik", "aktualizuj_zalacznik",
        "aktualizuj_link", "zatwierdzono_uchwale", "oznacz_zapisane", "wrzuc_ankiete" }.Select(f => $"function {f}(){{location.reload();}}")) + "</script>";

    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var pages = new Dictionary<string, Func<SqliteConnection, HttpRequest, long, string>>
        {
            ["/v6/uprawnienia_zaawansowane.asp"] = RightsPage,               // uprawnienia_zaawansowane.otworz_adres
            ["/v7/info.asp"] = InfoPage,                                     // Form1.otworz_info
            ["/v11/intro.asp"] = IntroPage,                                  // intro (Load)
            ["/v7/posiedzenie.asp"] = (db, r, rid) => SessionPage(db, r, rid, false),             // Form1, sesjalive .otworz_posiedzenie
            ["/v7/posiedzenie_interaktywne.asp"] = (db, r, rid) => SessionPage(db, r, rid, true), // Form1.otworz_interaktywnie
            ["/v7/edycja_porzadku.asp"] = AgendaPage,                        // Form1.edytuj_porzadek_obrad
            ["/v7/pytania.asp"] = QuestionsPage,                             // Form1 "Zarządzanie pytaniami", sesjalive
            ["/v7/aktywnosc_uzytkownikow.asp"] = ActivityPage,               // Form1 "Aktywność użytkowników"
            ["/v7/raporty_obecnosci.asp"] = AttendancePage,                  // Form1 "Raporty obecności"
        };
        foreach (var (path, page) in pages)
            app.Map(path, context => Page(context, open, page));
    }

    // id = the contact (kontakty's edytowany_kontakt): the rights of its account, as the seed and
    // /v4/zapisz_uprawnienia.asp keep them; "error" for a contact without an account.
    static string RightsPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var r = Rows(db, """
            SELECT u.name, u.login, p.uid IS NOT NULL, r.komunikator, r.komisje, r.sesje, r.zarzadzanie, r.eksport, r.import,
                   r.nadawanie_uprawnien, r.forum, r.glosowanie, r.dyskusja, r.sms, r.informator, r.biplo, r.interpelacje
            FROM user_rights r JOIN users u ON u.uid = r.uid JOIN contacts c ON c.lid = r.lid LEFT JOIN user_pins p ON p.uid = u.uid
            WHERE r.lid = $lid AND c.rid = $rid ORDER BY u.uid
            """, ("$lid", Number(request.Query, "id")), ("$rid", rid)).FirstOrDefault();
        if (r is null)
            return "error";
        string[] names = ["PIN", "Komunikator", "Komisje", "Sesje", "Zarządzanie", "Eksport", "Import", "Nadawanie uprawnień", "Forum",
            "Głosowanie", "Dyskusja", "SMS", "Informator", "BIP", "Interpelacje"];
        var html = Head("Uprawnienia: " + r[0]).Append($"<p>Login: {Enc(r[1])}</p><table>");
        for (var i = 0; i < names.Length; i++)
            html.Append($"<tr><td>{names[i]}</td><td>{((long)r[i + 2] == 1 ? "tak" : "nie")}</td></tr>");
        return html.Append("</table></body></html>").ToString();
    }

    // The start page: the council, its active announcements (status 3, 4 important) and the meetings to come.
    static string InfoPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head((string)Scalar(db, "SELECT name FROM councils WHERE rid = $rid", ("$rid", rid))!).Append("<h2>Komunikaty</h2><ul>");
        foreach (var r in Rows(db, "SELECT id, status, title, body FROM announcements WHERE rid = $rid AND status IN (3, 4) ORDER BY status DESC, time DESC", ("$rid", rid)))
            html.Append($"<li id=\"k{r[0]}\">{((long)r[1] == 4 ? "Ważne: " : "")}{Enc(r[2])}: {Enc(r[3])}</li>");
        html.Append("</ul><h2>Najbliższe posiedzenia</h2><ul>");
        foreach (var r in Rows(db, $"SELECT m.id, {Title}, m.time {Meetings} AND m.date >= date('now', 'localtime') ORDER BY m.date, m.time, m.id", ("$rid", rid)))
            html.Append($"<li id=\"s{r[0]}\">{Enc(r[1])}, godz. {Enc(r[2])}</li>");
        return html.Append("</ul></body></html>").ToString();
    }

    // The welcome page: the account's name, its verification stage and the account data it still lacks.
    static string IntroPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var r = Rows(db, """
            SELECT u.name, r.weryfikacja, r.lid IS NULL, r.email_start = '', p.uid IS NULL
            FROM users u JOIN user_rights r ON r.uid = u.uid LEFT JOIN user_pins p ON p.uid = u.uid WHERE u.uid = $uid
            """, ("$uid", Number(request.Query, "uid"))).FirstOrDefault();
        if (r is null)
            return "error";
        var html = Head("Witaj, " + r[0]).Append($"<p>Weryfikacja konta: etap {r[1]} z 5</p><h2>Do uzupełnienia</h2><ul>");
        foreach (var (lacks, what) in new[] { (r[2], "kontakt w bazie rady"), (r[3], "adres e-mail"), (r[4], "PIN do głosowania") })
            if ((long)lacks == 1)
                html.Append($"<li>{what}</li>");
        return html.Append("</ul></body></html>").ToString();
    }

    // id: the session's agenda points with their attachments and votings. A point's item calls
    // window.external.pokaz_menu_punktu(pid); an attachment's pokaz_menu_zalacznika(pid, zid, typ, name),
    // a voting's the same with its gid and typ 3 (vote) or 4 (poll). To conduct it, also who is present.
    static string SessionPage(SqliteConnection db, HttpRequest request, long rid, bool conduct)
    {
        var sid = Number(request.Query, "id");
        var title = PosiedzeniaRoutes.MeetingTitle(db, sid, rid);
        if (title == "")
            return "error";
        var html = Head(title).Append(Scripts);
        if (conduct)
        {
            var (present, all) = GlosowaniaRoutes.Presence(db, sid);
            html.Append($"<p>Obecnych: {present} z {all}</p>");
        }
        html.Append("<ol>");
        foreach (var p in Rows(db, """
            SELECT p.pid, p.number || '. ' || p.name || CASE WHEN f.pid IS NULL THEN '' ELSE ' (zakończony)' END
            FROM agenda_points p LEFT JOIN finished_points f ON f.pid = p.pid WHERE p.session_id = $sid ORDER BY p.position, p.pid
            """, ("$sid", sid)))
        {
            html.Append($"<li id=\"p{p[0]}\"><a href=\"#\" onclick=\"window.external.pokaz_menu_punktu({p[0]});return false\">{Enc(p[1])}</a><ul>");
            foreach (var a in Rows(db, """
                SELECT 'z' || a.zid, a.zid, a.typ, a.name, CASE WHEN r.adopted = 0 THEN ' (nie podjęto)' WHEN r.zid IS NOT NULL THEN ' (uchwała nr ' || r.full_number || ')' ELSE '' END
                FROM attachments a LEFT JOIN resolutions r ON r.zid = a.zid WHERE a.pid = $pid
                UNION ALL
                SELECT 'g' || gid, gid, 2 + kind, subject, CASE state WHEN 1 THEN ' (gotowe)' WHEN 2 THEN ' (trwa)' ELSE ' (zakończone)' END FROM votes WHERE pid = $pid
                """, ("$pid", p[0])))
                html.Append($"<li id=\"{a[0]}\"><a href=\"#\" onclick=\"{Enc($"window.external.pokaz_menu_zalacznika({p[0]}, {a[1]}, {a[2]}, '{Js(a[3])}');return false")}\">{Enc(a[3])}</a>{Enc(a[4])}</li>");
            html.Append("</ul></li>");
        }
        return html.Append("</ol></body></html>").ToString();
    }

    // id: the session's agenda to edit; akcja=zapisz with pid (0 = a new point at the end), numer, nazwa saves a point.
    static string AgendaPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var (query, sid) = (request.Query, Number(request.Query, "id"));
        var title = PosiedzeniaRoutes.MeetingTitle(db, sid, rid);
        if (title == "")
            return "error";
        if (query["akcja"] == "zapisz" && query["nazwa"].ToString().Trim() != "")
            ZalacznikiRoutes.Execute(db, Number(query, "pid") == 0
                ? "INSERT INTO agenda_points (session_id, position, number, name) SELECT $sid, COALESCE(MAX(position), 0) + 1, $numer, $nazwa FROM agenda_points WHERE session_id = $sid"
                : "UPDATE agenda_points SET number = $numer, name = $nazwa WHERE pid = $pid AND session_id = $sid",
                ("$sid", sid), ("$pid", Number(query, "pid")), ("$numer", query["numer"].ToString()), ("$nazwa", query["nazwa"].ToString()));
        var hidden = string.Concat(new[] { "id", "v", "ukod", "kid", "uid" }.Select(k => $"<input type=\"hidden\" name=\"{k}\" value=\"{Enc(query[k].ToString())}\">"));
        var html = Head("Porządek obrad: " + title);
        foreach (var p in Rows(db, "SELECT pid, number, name FROM agenda_points WHERE session_id = $sid ORDER BY position, pid", ("$sid", sid)).Append([0L, "", ""]))
            html.Append($"<form id=\"p{p[0]}\" method=\"get\">{hidden}<input type=\"hidden\" name=\"pid\" value=\"{p[0]}\"><input name=\"numer\" value=\"{Enc(p[1])}\" size=\"4\"> ")
                .Append($"<input name=\"nazwa\" value=\"{Enc(p[2])}\" size=\"80\"> <button name=\"akcja\" value=\"zapisz\">{((long)p[0] == 0 ? "Dodaj punkt" : "Zapisz")}</button></form>");
        return html.Append("</body></html>").ToString();
    }

    // sid: the questions asked at the session (session_questions).
    static string QuestionsPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var sid = Number(request.Query, "sid");
        var title = PosiedzeniaRoutes.MeetingTitle(db, sid, rid);
        if (title == "")
            return "error";
        var html = Head("Pytania: " + title).Append("<ol>");
        foreach (var r in Rows(db, "SELECT id, author, time, text FROM session_questions WHERE sid = $sid ORDER BY time, id", ("$sid", sid)))
            html.Append($"<li id=\"q{r[0]}\">{Enc(r[1])} ({Enc(r[2])}): {Enc(r[3])}</li>");
        return html.Append("</ol></body></html>").ToString();
    }

    // The council's accounts with the number and the time of the last of their sign-ins (/logowanie.asp).
    static string ActivityPage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head("Aktywność użytkowników").Append("<table>");
        foreach (var r in Rows(db, """
            SELECT u.uid, u.name, u.login, COUNT(l.id), COALESCE(MAX(l.time), 'nigdy') FROM users u LEFT JOIN sign_ins l ON l.uid = u.uid
            WHERE u.rid = $rid GROUP BY u.uid ORDER BY u.name
            """, ("$rid", rid)))
            html.Append($"<tr id=\"u{r[0]}\"><td>{Enc(r[1])}</td><td>{Enc(r[2])}</td><td>logowań: {r[3]}</td><td>ostatnie: {Enc(r[4])}</td></tr>");
        return html.Append("</table></body></html>").ToString();
    }

    // Each meeting of the council: present members of all (attendance, /v7/obecnosc.asp) and who was present.
    static string AttendancePage(SqliteConnection db, HttpRequest request, long rid)
    {
        var html = Head("Raporty obecności").Append("<table>");
        foreach (var m in Rows(db, $"SELECT m.id, {Title} {Meetings} ORDER BY m.date, m.id", ("$rid", rid)))
        {
            var present = Rows(db, $"""
                SELECT c.first_name || ' ' || c.last_name FROM ({GlosowaniaRoutes.Members}) x JOIN attendance a ON a.lid = x.lid AND a.sid = $sid AND a.present = 1
                JOIN contacts c ON c.lid = x.lid ORDER BY c.last_name, c.first_name
                """, ("$sid", m[0]));
            html.Append($"<tr id=\"s{m[0]}\"><td>{Enc(m[1])}</td><td>{present.Count} z {Scalar(db, $"SELECT COUNT(*) FROM ({GlosowaniaRoutes.Members})", ("$sid", m[0]))}</td>")
                .Append($"<td>{Enc(string.Join(", ", present.Select(p => p[0])))}</td></tr>");
        }
        return html.Append("</table></body></html>").ToString();
    }
}
