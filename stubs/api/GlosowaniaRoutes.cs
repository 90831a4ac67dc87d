// Stand-in for the classic-ASP API: the desktop program's (006_ralrero) votes and polls (import, poll
// editor, finished-vote settings, casting one's own vote), the voting panel's page /v7/glosuj3.asp with
// its start, call, cancel and save, the result export, resolution approval, the attendance list, the
// quorum and the discussion page. Results are counted from the stored ballots.
// getURL paths are form POSTs ending in uid and ukod; pages are GETs with v, ukod, kid, uid, lnrnd.
using System.Globalization;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Data.Sqlite;
using static DesktopRoutes;
using static ZalacznikiRoutes;

static class GlosowaniaRoutes
{
    delegate string Answer(SqliteConnection db, IFormCollection form, long uid, long rid);

    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var answers = new Dictionary<string, Answer>
        {
            ["/v6/zapisz_glosowanie_import.asp"] = ImportVote,          // importer_glosowan
            ["/v3/otworz_ankiete.asp"] = OpenPoll,                     // form_dodaj_ankiete
            ["/v3/zapisz_ankiete.asp"] = SavePoll,                     // form_dodaj_ankiete
            ["/v10/otworz_glosowanie_zakonczone.asp"] = OpenFinished,  // glosowanie_zakonczone_ustawienia
            ["/v10/zapisz_glosowanie_zakonczone.asp"] = SaveFinished,  // glosowanie_zakonczone_ustawienia
            ["/v7/aktywne_glosowanie.asp"] = ActiveVote,               // Form1.zaglosuj
            ["/v7/oddaj_glos.asp"] = CastVote,                         // Form1.zaglosuj
            ["/v2/pobierz_uchwale_do_zatwierdzenia.asp"] = ResolutionToApprove, // uchwala_numer
            ["/v2/zatwierdz_uchwale.asp"] = ApproveResolution,         // uchwala_numer
            ["/v2/uchwala_niepodjeta.asp"] = ResolutionNotAdopted,     // Form1 "Nie podjęto"
        };
        foreach (var (path, answer) in answers)
            app.Map(path, async context =>
            {
                var form = context.Request.HasFormContentType ? await context.Request.ReadFormAsync() : FormCollection.Empty;
                using var db = open();
                var user = User(db, form["uid"].ToString(), form["ukod"].ToString());
                await Reply(context, "text/plain", user is var (uid, rid) ? answer(db, form, uid, rid) : "error");
            });

        var pages = new Dictionary<string, Answer>
        {
            ["/v7/glosuj3.asp"] = VotingPage,                          // panel_glosowania
            ["/v7/eksport_wyniku_glosowania.asp"] = ExportPage,       // panel_glosowania.prvote, prvote2
            ["/v7/obecnosc.asp"] = AttendancePage,                     // obecnosc
            ["/v7/kworum.asp"] = QuorumPage,                           // kworum
            ["/v7/dyskusja.asp"] = DiscussionPage,                     // Form1 "Zarządzanie dyskusją"
            ["/v7/forum.asp"] = DiscussionPage,                        // sesjalive "Moduł dyskusja"
        };
        foreach (var (path, page) in pages)
            app.Map(path, async context =>
            {
                var query = new FormCollection(context.Request.Query.ToDictionary(p => p.Key, p => p.Value));
                using var db = open();
                var user = User(db, query["uid"].ToString(), query["ukod"].ToString());
                await Reply(context, "text/html", user is var (uid, rid) ? page(db, query, uid, rid) : "error");
            });
    }

    // pkt, gid=0, sprawa, wniosek, j, i, grupy: a new vote on the point; its id, or "error".
    static string ImportVote(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        if (Number(form, "pkt") == 0 || form["sprawa"].ToString().Trim() == "")
            return "error";
        return Scalar(db, """
            INSERT INTO votes (pid, kind, subject, motion, open, named, groups) VALUES ($pkt, 1, $sprawa, $wniosek, $j, $i, $grupy)
            RETURNING gid
            """, ("$pkt", Number(form, "pkt")), ("$sprawa", form["sprawa"].ToString()), ("$wniosek", Number(form, "wniosek")),
            ("$j", Number(form, "j")), ("$i", Number(form, "i")), ("$grupy", form["grupy"].ToString()))!.ToString()!;
    }

    // gid: "ok", point, named, open, question, answers joined by "~~~"; "error" once its results are saved.
    static string OpenPoll(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        using var reader = Query(db, "SELECT pid, named, open, subject, answers FROM votes WHERE gid = $gid AND kind = 2 AND state <> 3",
            ("$gid", Number(form, "gid")));
        if (!reader.Read())
            return "error";
        var answers = string.Join("~~~", Lines(reader.GetString(4)));
        return string.Join("\r\n", "ok", reader.GetInt64(0), reader.GetInt64(1), reader.GetInt64(2), reader.GetString(3), answers);
    }

    // pkt, gid (0 = new), sprawa, j, i, odpowiedzi (one a line): a new poll's id; "ok" for a changed one;
    // "error" without a question or answers, or once its results are saved.
    static string SavePoll(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        var subject = form["sprawa"].ToString().Trim();
        var answers = string.Join("\r\n", Lines(form["odpowiedzi"].ToString()));
        if (subject == "" || answers == "")
            return "error";
        var gid = Number(form, "gid");
        if (gid == 0)
        {
            if (Number(form, "pkt") == 0)
                return "error";
            return Scalar(db, """
                INSERT INTO votes (pid, kind, subject, open, named, answers) VALUES ($pkt, 2, $sprawa, $j, $i, $odp) RETURNING gid
                """, ("$pkt", Number(form, "pkt")), ("$sprawa", subject), ("$j", Number(form, "j")), ("$i", Number(form, "i")),
                ("$odp", answers))!.ToString()!;
        }
        var changed = ZalacznikiRoutes.Execute(db, """
            UPDATE votes SET subject = $sprawa, open = $j, named = $i, answers = $odp WHERE gid = $gid AND kind = 2 AND state <> 3
            """, ("$gid", gid), ("$sprawa", subject), ("$j", Number(form, "j")), ("$i", Number(form, "i")), ("$odp", answers));
        return changed == 1 ? "ok" : "error";
    }

    // gid: a saved vote's title, end time and wkod, one a line; "error" for any other.
    static string OpenFinished(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        using var reader = Query(db, "SELECT subject, ended_at, wkod FROM votes WHERE gid = $gid AND state = 3", ("$gid", Number(form, "gid")));
        return reader.Read() ? string.Join("\r\n", reader.GetString(0), reader.GetString(1), reader.GetString(2)) : "error";
    }

    // gid, sprawa, wkod: renames a saved vote whose wkod matches: "ok", else "error".
    static string SaveFinished(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        if (form["sprawa"].ToString().Trim() == "")
            return "error";
        var changed = ZalacznikiRoutes.Execute(db, "UPDATE votes SET subject = $sprawa WHERE gid = $gid AND state = 3 AND wkod = $wkod AND wkod <> ''",
            ("$gid", Number(form, "gid")), ("$sprawa", form["sprawa"].ToString()), ("$wkod", form["wkod"].ToString()));
        return changed == 1 ? "ok" : "error";
    }

    // sid: the id of the session's running vote, 0 when none runs.
    static string ActiveVote(SqliteConnection db, IFormCollection form, long uid, long rid) =>
        (Scalar(db, "SELECT gid FROM votes WHERE sid = $sid AND state = 2 ORDER BY started_at DESC, gid DESC LIMIT 1",
            ("$sid", Number(form, "sid"))) ?? 0L).ToString()!;

    // gid, glos (1 for, 2 against, 3 abstain; a poll's answer number): the user's ballot while the vote runs,
    // replacing an earlier one: "ok", else "error".
    static string CastVote(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        using (var reader = Query(db, "SELECT kind, answers FROM votes WHERE gid = $gid AND state = 2", ("$gid", Number(form, "gid"))))
        {
            if (!reader.Read())
                return "error";
            var choices = reader.GetInt64(0) == 2 ? Lines(reader.GetString(1)).Length : 3;
            var choice = Number(form, "glos");
            if (choice < 1 || choice > choices)
                return "error";
        }
        ZalacznikiRoutes.Execute(db, "INSERT OR REPLACE INTO ballots (gid, uid, choice, time) VALUES ($gid, $uid, $glos, $time)",
            ("$gid", Number(form, "gid")), ("$uid", uid), ("$glos", Number(form, "glos")), ("$time", Now()));
        return "ok";
    }

    // zid: "ok###suggested number###session###point###attachment###lid" for a resolution not approved yet,
    // where lid is the council's resolutions register (registers.type 1) and the suggested number follows
    // the highest one approved in the term; "error" for an unknown or approved one.
    static string ResolutionToApprove(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        var zid = Number(form, "zid");
        if (Scalar(db, "SELECT COUNT(*) FROM resolutions WHERE zid = $zid", ("$zid", zid)) is not 0L)
            return "error";
        var draft = ResolutionDraft(db, zid);
        if (draft is null)
            return "error";
        var register = Scalar(db, "SELECT id FROM registers WHERE rid = $rid AND type = 1 ORDER BY id LIMIT 1", ("$rid", rid)) ?? 0L;
        var next = (long)Scalar(db, """
            SELECT COALESCE(MAX(r.number), 0) + 1 FROM resolutions r JOIN meetings m ON m.id = r.sid
            WHERE r.lid = $lid AND r.adopted = 1 AND m.kid = (SELECT kid FROM meetings WHERE id = $sid)
            """, ("$lid", register), ("$sid", draft.Value.Sid))!;
        return string.Join("###", "ok", next, draft.Value.Sid, draft.Value.Point, draft.Value.Attachment, register);
    }

    // lid, zid, numer: approves the resolution under "<session in Roman numerals>/<numer>/<year>":
    // "ok#<full number>"; "error" for a number taken in the term, an unknown or approved resolution.
    static string ApproveResolution(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        var zid = Number(form, "zid");
        var number = Number(form, "numer");
        var draft = ResolutionDraft(db, zid);
        if (draft is null || number <= 0 || Scalar(db, "SELECT COUNT(*) FROM resolutions WHERE zid = $zid", ("$zid", zid)) is not 0L)
            return "error";
        using (var meeting = Query(db, "SELECT kid, number, date FROM meetings WHERE id = $sid", ("$sid", draft.Value.Sid)))
        {
            if (!meeting.Read())
                return "error";
            var taken = Scalar(db, """
                SELECT COUNT(*) FROM resolutions r JOIN meetings m ON m.id = r.sid
                WHERE r.lid = $lid AND r.number = $numer AND r.adopted = 1 AND m.kid = $kid
                """, ("$lid", Number(form, "lid")), ("$numer", number), ("$kid", meeting.GetInt64(0)));
            if (taken is not 0L)
                return "error";
            var full = $"{Roman(meeting.GetInt64(1))}/{number}/{meeting.GetString(2)[..4]}";
            ZalacznikiRoutes.Execute(db, """
                INSERT INTO resolutions (zid, lid, sid, number, full_number, adopted, uid, time) VALUES ($zid, $lid, $sid, $numer, $full, 1, $uid, $time)
                """, ("$zid", zid), ("$lid", Number(form, "lid")), ("$sid", draft.Value.Sid), ("$numer", number), ("$full", full),
                ("$uid", uid), ("$time", Now()));
            return "ok#" + full;
        }
    }

    // zid: marks the resolution as not adopted: "ok"; "error" for an unknown or approved one.
    static string ResolutionNotAdopted(SqliteConnection db, IFormCollection form, long uid, long rid)
    {
        var zid = Number(form, "zid");
        var draft = ResolutionDraft(db, zid);
        if (draft is null || Scalar(db, "SELECT COUNT(*) FROM resolutions WHERE zid = $zid AND adopted = 1", ("$zid", zid)) is not 0L)
            return "error";
        ZalacznikiRoutes.Execute(db, "INSERT OR REPLACE INTO resolutions (zid, sid, adopted, uid, time) VALUES ($zid, $sid, 0, $uid, $time)",
            ("$zid", zid), ("$sid", draft.Value.Sid), ("$uid", uid), ("$time", Now()));
        return "ok";
    }

    // The session, point name and attachment name of the attachment zid (attachments, agenda_points).
    static (long Sid, string Point, string Attachment)? ResolutionDraft(SqliteConnection db, long zid)
    {
        using var reader = Query(db, """
            SELECT p.session_id, p.name, a.name FROM attachments a JOIN agenda_points p ON p.pid = a.pid WHERE a.zid = $zid
            """, ("$zid", zid));
        return reader.Read() ? (reader.GetInt64(0), reader.GetString(1), reader.GetString(2)) : null;
    }

    // gid, sid, ukryj, azamykanie; akcja=start (with astart), wywolaj, anuluj or zapisz (the page's zapisz()).
    // A vote id of 0 stands for the session's running vote. The page reports its state to the panel through
    // window.external.status (1 ready, 2 running, 3 nothing to run), shows the result counted from the
    // ballots (hidden while running when ukryj=1), and after a save calls oznacz_zapisane and, with
    // azamykanie=1, zamknij_okno.
    static string VotingPage(SqliteConnection db, IFormCollection query, long uid, long rid)
    {
        var sid = Number(query, "sid");
        var gid = Number(query, "gid");
        if (gid == 0)
            gid = long.Parse(ActiveVote(db, query, uid, rid), CultureInfo.InvariantCulture);
        var action = query["akcja"].ToString();
        var message = action switch
        {
            "start" => ZalacznikiRoutes.Execute(db, """
                UPDATE votes SET state = 2, sid = $sid, gkod = $gkod, hide_results = $ukryj, started_at = $time WHERE gid = $gid AND state = 1
                """, ("$gid", gid), ("$sid", sid), ("$gkod", Code()), ("$ukryj", Number(query, "ukryj")), ("$time", Now())) == 1
                ? "Głosowanie rozpoczęte." : "Nie można rozpocząć głosowania.",
            "wywolaj" => ZalacznikiRoutes.Execute(db, "UPDATE votes SET called_at = $time WHERE gid = $gid AND state = 2", ("$gid", gid), ("$time", Now())) == 1
                ? "Głosowanie wywołane." : "Nie można wywołać głosowania.",
            "anuluj" => CancelVote(db, gid) ? "Głosowanie anulowane." : "Nie można anulować głosowania.",
            "zapisz" => ZalacznikiRoutes.Execute(db, """
                UPDATE votes SET state = 3, wkod = $wkod, ended_at = $time WHERE gid = $gid AND state = 2
                """, ("$gid", gid), ("$wkod", Code()), ("$time", Now())) == 1
                ? "Wynik głosowania zapisany." : "Nie można zapisać wyniku.",
            _ => "",
        };
        using var vote = Query(db, "SELECT subject, state, hide_results, gkod, named, kind, answers FROM votes WHERE gid = $gid", ("$gid", gid));
        var html = new StringBuilder("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Głosowanie</title>");
        if (!vote.Read())
        {
            html.Append("<script>function zapisz(){} function pr(){} function oznacz_glos(k,g){}")
                .Append("window.onload=function(){try{window.external.status(3);}catch(e){}};</script></head><body>")
                .Append("<h1>Brak głosowania</h1></body></html>");
            return html.ToString();
        }
        var state = vote.GetInt64(1);
        var hidden = state == 2 && (vote.GetInt64(2) == 1 || Number(query, "ukryj") == 1);
        var self = Self(query, "/v7/glosuj3.asp", "gid", "sid", "ukryj", "azamykanie");
        var afterSave = action == "zapisz" && state == 3
            ? $"window.external.oznacz_zapisane({gid});" + (Number(query, "azamykanie") == 1 ? "window.external.zamknij_okno();" : "")
            : "";
        html.Append("<script>")
            .Append($"function zapisz(){{location.href='{self}&akcja=zapisz';}}")
            .Append($"function pr(){{window.external.prvote({gid},1,'{vote.GetString(3)}');}}")
            .Append("function oznacz_glos(k,g){var e=document.getElementById('g'+k);if(e)e.className='glos'+g;}")
            .Append($"window.onload=function(){{try{{window.external.status({state});{afterSave}}}catch(e){{}}}};")
            .Append("</script></head><body>")
            .Append($"<h1>{WebUtility.HtmlEncode(vote.GetString(0))}</h1>")
            .Append($"<p>{(state == 1 ? "Głosowanie gotowe do rozpoczęcia" : state == 2 ? "Głosowanie trwa" : "Głosowanie zakończone")}</p>");
        if (message != "")
            html.Append($"<p class=\"komunikat\">{message}</p>");
        html.Append(hidden ? "<p>Wyniki są ukryte do końca głosowania.</p>" : Result(db, gid, vote.GetInt64(5), vote.GetString(6), vote.GetInt64(4) == 1));
        return html.Append("</body></html>").ToString();
    }

    // A running vote goes back to ready and its ballots are dropped.
    static bool CancelVote(SqliteConnection db, long gid)
    {
        if (ZalacznikiRoutes.Execute(db, "UPDATE votes SET state = 1, gkod = '', started_at = '', called_at = '' WHERE gid = $gid AND state = 2", ("$gid", gid)) != 1)
            return false;
        ZalacznikiRoutes.Execute(db, "DELETE FROM ballots WHERE gid = $gid", ("$gid", gid));
        return true;
    }

    // sid (the page side: 2 adds the named list), id (the vote), gkod: the result as printable HTML;
    // "error" when the code does not match the vote's run.
    static string ExportPage(SqliteConnection db, IFormCollection query, long uid, long rid)
    {
        using var vote = Query(db, "SELECT subject, kind, answers, named, ended_at FROM votes WHERE gid = $gid AND gkod = $gkod AND gkod <> ''",
            ("$gid", Number(query, "id")), ("$gkod", query["gkod"].ToString()));
        if (!vote.Read())
            return "error";
        return "<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Wyniki głosowania</title></head><body>" +
               $"<h1>{WebUtility.HtmlEncode(vote.GetString(0))}</h1><p>{vote.GetString(4)}</p>" +
               Result(db, Number(query, "id"), vote.GetInt64(1), vote.GetString(2), vote.GetInt64(3) == 1 && Number(query, "sid") == 2) +
               "</body></html>";
    }

    // The result table counted from the ballots: for / against / abstain, or each poll answer; and for a
    // named vote who chose what.
    static string Result(SqliteConnection db, long gid, long kind, string answers, bool named)
    {
        var labels = kind == 2 ? Lines(answers) : ["Za", "Przeciw", "Wstrzymało się"];
        var html = new StringBuilder("<table class=\"wynik\">");
        for (var i = 0; i < labels.Length; i++)
        {
            var count = Scalar(db, "SELECT COUNT(*) FROM ballots WHERE gid = $gid AND choice = $choice", ("$gid", gid), ("$choice", i + 1));
            html.Append($"<tr><td>{WebUtility.HtmlEncode(labels[i])}</td><td id=\"wynik{i + 1}\">{count}</td></tr>");
        }
        html.Append($"<tr><td>Oddanych głosów</td><td id=\"oddanych\">{Scalar(db, "SELECT COUNT(*) FROM ballots WHERE gid = $gid", ("$gid", gid))}</td></tr></table>");
        if (named)
        {
            html.Append("<table class=\"imienne\">");
            using var reader = Query(db, "SELECT u.uid, u.name, b.choice FROM ballots b JOIN users u ON u.uid = b.uid WHERE b.gid = $gid ORDER BY u.name", ("$gid", gid));
            while (reader.Read())
            {
                var choice = (int)reader.GetInt64(2);
                var label = choice >= 1 && choice <= labels.Length ? labels[choice - 1] : "";
                html.Append($"<tr id=\"g{reader.GetInt64(0)}\"><td>{WebUtility.HtmlEncode(reader.GetString(1))}</td><td>{WebUtility.HtmlEncode(label)}</td></tr>");
            }
            html.Append("</table>");
        }
        return html.ToString();
    }

    // sid; lid with obecny=1/0 marks a member present or absent: the session's members and who is present.
    static string AttendancePage(SqliteConnection db, IFormCollection query, long uid, long rid)
    {
        var sid = Number(query, "sid");
        if (query.ContainsKey("lid"))
            ZalacznikiRoutes.Execute(db, $"INSERT OR REPLACE INTO attendance (sid, lid, present, time) SELECT $sid, lid, $obecny, $time FROM ({Members}) WHERE lid = $lid",
                ("$sid", sid), ("$lid", Number(query, "lid")), ("$obecny", Number(query, "obecny") == 1 ? 1 : 0), ("$time", Now()));
        var html = new StringBuilder("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Lista obecności</title></head><body><h1>Lista obecności</h1><table>");
        using var reader = Query(db, $"""
            SELECT c.lid, c.first_name || ' ' || c.last_name, COALESCE(a.present, 0)
            FROM ({Members}) m JOIN contacts c ON c.lid = m.lid LEFT JOIN attendance a ON a.sid = $sid AND a.lid = c.lid
            ORDER BY c.last_name, c.first_name
            """, ("$sid", sid));
        while (reader.Read())
            html.Append($"<tr id=\"o{reader.GetInt64(0)}\"><td>{WebUtility.HtmlEncode(reader.GetString(1))}</td><td>{(reader.GetInt64(2) == 1 ? "obecny" : "nieobecny")}</td>")
                .Append($"<td><a href=\"{Self(query, "/v7/obecnosc.asp", "sid")}&lid={reader.GetInt64(0)}&obecny={1 - reader.GetInt64(2)}\">zmień</a></td></tr>");
        return html.Append("</table></body></html>").ToString();
    }

    // The present members of session sid (attendance) and all its members.
    internal static (long Present, long All) Presence(SqliteConnection db, object sid) => (
        (long)Scalar(db, $"SELECT COUNT(*) FROM ({Members}) m JOIN attendance a ON a.lid = m.lid AND a.sid = $sid AND a.present = 1", ("$sid", sid))!,
        (long)Scalar(db, $"SELECT COUNT(*) FROM ({Members})", ("$sid", sid))!);

    // sid: present members out of all; the quorum is more than half of them.
    static string QuorumPage(SqliteConnection db, IFormCollection query, long uid, long rid)
    {
        var (present, all) = Presence(db, Number(query, "sid"));
        return "<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Kworum</title></head><body>" +
               $"<p>Obecnych: <span id=\"obecnych\">{present}</span> z <span id=\"skład\">{all}</span></p>" +
               $"<h1 id=\"kworum\">{(all > 0 && present * 2 > all ? "Jest kworum" : "Brak kworum")}</h1></body></html>";
    }

    // sid; akcja=usun with id (uid) takes a speaker off: who is signed up for the discussion (/v5/dyskutuj.asp),
    // in the order they signed up.
    static string DiscussionPage(SqliteConnection db, IFormCollection query, long uid, long rid)
    {
        if (query["akcja"] == "usun")
            ZalacznikiRoutes.Execute(db, "UPDATE discussion_requests SET signed_up = 0 WHERE uid = $id", ("$id", Number(query, "id")));
        var html = new StringBuilder("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Dyskusja</title></head><body><h1>Zgłoszeni do dyskusji</h1><ol>");
        using var reader = Query(db, """
            SELECT u.uid, u.name, d.time FROM discussion_requests d JOIN users u ON u.uid = d.uid
            WHERE d.signed_up = 1 AND u.rid = $rid ORDER BY d.time
            """, ("$rid", rid));
        while (reader.Read())
            html.Append($"<li id=\"d{reader.GetInt64(0)}\">{WebUtility.HtmlEncode(reader.GetString(1))} ({reader.GetString(2)}) ")
                .Append($"<a href=\"{Self(query, "/v7/dyskusja.asp", "sid")}&akcja=usun&id={reader.GetInt64(0)}\">usuń</a></li>");
        return html.Append("</ol></body></html>").ToString();
    }

    // Members (lid) of the session $sid: a committee meeting's group, or for a council session (group 0)
    // the term's council group (groups.type 1).
    internal const string Members = """
        SELECT DISTINCT cg.lid FROM meetings m JOIN groups g ON g.kid = m.kid AND ((m.gid <> 0 AND g.gid = m.gid) OR (m.gid = 0 AND g.type = 1))
        JOIN contact_groups cg ON cg.gid = g.gid WHERE m.id = $sid
        """;

    static (long Uid, long Rid)? User(SqliteConnection db, string uid, string ukod)
    {
        using var reader = Query(db, "SELECT uid, rid FROM users WHERE uid = $uid AND ukod = $ukod", ("$uid", uid), ("$ukod", ukod));
        return reader.Read() ? (reader.GetInt64(0), reader.GetInt64(1)) : null;
    }

    static SqliteDataReader Query(SqliteConnection db, string sql, params (string Name, object Value)[] parameters) =>
        Command(db, sql, parameters).ExecuteReader();

    static string[] Lines(string text) =>
        text.Split('\n').Select(l => l.Trim()).Where(l => l != "").ToArray();

    static string Roman(long n)
    {
        var result = new StringBuilder();
        foreach (var (value, symbol) in new[] { (1000, "M"), (900, "CM"), (500, "D"), (400, "CD"), (100, "C"), (90, "XC"), (50, "L"), (40, "XL"), (10, "X"), (9, "IX"), (5, "V"), (4, "IV"), (1, "I") })
            for (; n >= value; n -= value)
                result.Append(symbol);
        return result.ToString();
    }

    static string Code() => RandomNumberGenerator.GetHexString(12, true);

    static string Now() => DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

    // The page's own address with the given parameters and the signed-in user's v, ukod, kid, uid.
    static string Self(IFormCollection query, string page, params string[] keys) =>
        page + "?" + string.Join("&", keys.Concat(["v", "ukod", "kid", "uid"]).Select(k => k + "=" + Uri.EscapeDataString(query[k].ToString())));

    static Task Reply(HttpContext context, string type, string body)
    {
        context.Response.ContentType = type + "; charset=utf-8";
        return context.Response.WriteAsync(body);
    }
}
