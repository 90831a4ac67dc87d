// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) attachments of
// agenda points (files, links, notes), speeches, the session's attachment folder (file list with the
// client's MD5 rule, uploads, downloads under /zalaczniki/), the minutes of a meeting and the documents
// repository. Form POSTs end in uid and ukod of the signed-in user; uploads, downloads and pages carry
// them in the query string (downloads as dwnid and ukod). An unknown pair gets "error".
using System.Net;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Data.Sqlite;

static class ZalacznikiRoutes
{
    // Attachment types: 1 file, 2 link, 6 news, 7 note (kept by the client as <zid>.rtf).
    const int File = 1, Link = 2, Note = 7;

    // An attachment or point of the signed-in user's council.
    const string PointOfCouncil = "SELECT p.session_id FROM agenda_points p JOIN sessions s ON s.id = p.session_id WHERE p.pid = $pid AND s.rid = $rid";
    const string AttachmentOfCouncil = """
        FROM attachments a JOIN agenda_points p ON p.pid = a.pid JOIN sessions s ON s.id = p.session_id
        WHERE a.zid = $zid AND s.rid = $rid
        """;

    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var paths = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, string>>
        {
            ["/zapisz_link.asp"] = SaveLink,                                // dodajlink (OK)
            ["/pobierz_link.asp"] = GetLink,                                // dodajlink (Load)
            ["/v3/pobierz_ustawienia_zalacznika.asp"] = AttachmentSettings, // zalacznik_nazwa (Load)
            ["/v3/zapisz_nazwe_zalacznika.asp"] = SaveAttachmentSettings,   // zalacznik_nazwa (OK)
            ["/otworz_zalacznik.asp"] = OpenNote,                           // edytor.otworz_zalacznik
            ["/zapisz_notatke.asp"] = SaveNote,                             // edytor.zapisz_notatke
            ["/v3/otworz_wypowiedz.asp"] = GetSpeech,                       // edytor_wypowiedzi (Load)
            ["/v3/zapisz_wypowiedz.asp"] = SaveSpeech,                      // edytor_wypowiedzi (Zapisz)
            ["/v5/pobierz_pliki_do_punktu.asp"] = PointFiles,               // kopiuj_punkt.pobierz_pliki
            ["/v3/dodaj_zalacznik.asp"] = AddAttachment,                    // kopiuj_punkt, Form1.bw (new attachments)
            ["/v3/usun_zalacznik.asp"] = DeleteAttachment,                  // Form1.cmenu_usun_zalacznik
            ["/v7/punkt_zakonczony.asp"] = FinishPoint,                     // Form1.cm_punkt_zakonczony
            ["/admin/getfiles_new.aspx"] = SessionFiles,                    // eksport.synchronizuj, importuj
            ["/v4/protokol_zapisz_nazwe.asp"] = RenameMinutesFile,          // protokol_nazwa
            ["/v11/repozytorium_zapisz_nazwe.asp"] = RenameDocument,        // repo_zmien_nazwe
        };
        foreach (var (path, answer) in paths)
            app.Map(path, context => DesktopRoutes.Signed(context, open, answer));

        app.Map("/admin/upload_file.asp", context => UploadSessionFile(context, open));           // eksport.wyslij_plik, Form1.bw
        app.MapGet("/zalaczniki/{sid:long}/{name}", (HttpContext context, long sid, string name) => DownloadSessionFile(context, open, sid, name)); // eksport.pobierz_plik
        app.Map("/admin/wyslij_protokol.asp", context => UploadMinutesFile(context, open));       // protokoly (both add buttons)
        app.Map("/v4/protokol.asp", context => MinutesPage(context, open));                       // protokoly.otworz_adres
        app.MapGet("/v4/protokol_plik.asp", context => DownloadMinutesFile(context, open));       // links of /v4/protokol.asp
        app.Map("/v11/repozytorium_wyslij_plik.asp", context => UploadDocument(context, open));   // pliki (Dodaj dokument)
        app.Map("/v11/repozytorium.asp", context => RepositoryPage(context, open));               // pliki.otworz
        app.MapGet("/v11/repozytorium_plik.asp", context => DownloadDocument(context, open));     // links of /v11/repozytorium.asp
        app.Map("/v5/fileexporter.asp", context => FileExporterPage(context, open));              // kopiuj_punkt (Load)
    }

    // publiczny (0/1), pid, zid (0 = new), nazwa, url: the link's id, "0" when it cannot be saved.
    static string SaveLink(SqliteConnection db, IFormCollection form, long rid)
    {
        var zid = DesktopRoutes.Number(form, "zid");
        if (zid == 0)
        {
            if (Scalar(db, PointOfCouncil, ("$pid", DesktopRoutes.Number(form, "pid")), ("$rid", rid)) is null)
                return "0";
            return Convert.ToString(Scalar(db, """
                INSERT INTO attachments (pid, typ, name, url, public, uid, added)
                VALUES ($pid, $typ, $name, $url, $public, $uid, datetime('now', 'localtime')) RETURNING zid
                """, ("$pid", DesktopRoutes.Number(form, "pid")), ("$typ", Link), ("$name", form["nazwa"].ToString()),
                ("$url", form["url"].ToString()), ("$public", DesktopRoutes.Number(form, "publiczny")), ("$uid", DesktopRoutes.Number(form, "uid"))))!;
        }
        var changed = Execute(db, "UPDATE attachments SET name = $name, url = $url, public = $public WHERE typ = $typ AND zid IN (SELECT a.zid " + AttachmentOfCouncil + ")",
            ("$name", form["nazwa"].ToString()), ("$url", form["url"].ToString()), ("$public", DesktopRoutes.Number(form, "publiczny")),
            ("$typ", Link), ("$zid", zid), ("$rid", rid));
        return changed == 1 ? zid.ToString() : "0";
    }

    // zid: "ok", name, url, pid and public (1/0), one a line.
    static string GetLink(SqliteConnection db, IFormCollection form, long rid) => Found(DesktopRoutes.Lines(db,
        "SELECT 'ok' || char(13, 10) || a.name || char(13, 10) || a.url || char(13, 10) || a.pid || char(13, 10) || a.public " + AttachmentOfCouncil + " AND a.typ = $typ",
        ("$zid", DesktopRoutes.Number(form, "zid")), ("$rid", rid), ("$typ", Link)));

    // id (zid): public (1/0), register (1/0), name and the time it was added, one a line.
    static string AttachmentSettings(SqliteConnection db, IFormCollection form, long rid) => Found(DesktopRoutes.Lines(db,
        "SELECT a.public || char(13, 10) || a.register || char(13, 10) || a.name || char(13, 10) || a.added " + AttachmentOfCouncil,
        ("$zid", DesktopRoutes.Number(form, "id")), ("$rid", rid)));

    // pb, rj, zid, nazwa: "ok".
    static string SaveAttachmentSettings(SqliteConnection db, IFormCollection form, long rid) =>
        Execute(db, "UPDATE attachments SET public = $public, register = $register, name = $name WHERE zid IN (SELECT a.zid " + AttachmentOfCouncil + ")",
            ("$public", DesktopRoutes.Number(form, "pb")), ("$register", DesktopRoutes.Number(form, "rj")), ("$name", form["nazwa"].ToString()),
            ("$zid", DesktopRoutes.Number(form, "zid")), ("$rid", rid)) == 1 ? "ok" : "error";

    // zid of a note: "sid,pid,nid,session number,days to the meeting,note name,point name,1 for a council
    // session", commas inside the names sent as "###".
    static string OpenNote(SqliteConnection db, IFormCollection form, long rid) => Found(DesktopRoutes.Lines(db, """
        SELECT m.id || ',' || a.pid || ',' || a.zid || ',' || m.number || ',' ||
               CAST(julianday(m.date) - julianday(date('now', 'localtime')) AS INTEGER) || ',' ||
               replace(a.name, ',', '###') || ',' || replace(p.name, ',', '###') || ',' || (m.gid = 0)
        FROM attachments a JOIN agenda_points p ON p.pid = a.pid JOIN meetings m ON m.id = p.session_id JOIN sessions s ON s.id = m.id
        WHERE a.zid = $zid AND s.rid = $rid AND a.typ = $typ
        """,
        ("$zid", DesktopRoutes.Number(form, "zid")), ("$rid", rid), ("$typ", Note)).TrimEnd());

    // pid, nid (0 = new), nazwa: "ok,<nid>,0,<1 when first registered, else 0>". The text stays with the client.
    static string SaveNote(SqliteConnection db, IFormCollection form, long rid)
    {
        var nid = DesktopRoutes.Number(form, "nid");
        if (nid != 0)
            return Execute(db, "UPDATE attachments SET name = $name WHERE typ = $typ AND zid IN (SELECT a.zid " + AttachmentOfCouncil + ")",
                ("$name", form["nazwa"].ToString()), ("$typ", Note), ("$zid", nid), ("$rid", rid)) == 1 ? $"ok,{nid},0,0" : "error";
        var pid = DesktopRoutes.Number(form, "pid");
        if (Scalar(db, PointOfCouncil, ("$pid", pid), ("$rid", rid)) is null)
            return "error";
        var zid = (long)Scalar(db, """
            INSERT INTO attachments (pid, typ, name, ext, uid, added) VALUES ($pid, $typ, $name, 'rtf', $uid, datetime('now', 'localtime'))
            RETURNING zid
            """, ("$pid", pid), ("$typ", Note), ("$name", form["nazwa"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid")))!;
        Execute(db, "UPDATE attachments SET file_name = zid || '.rtf' WHERE zid = $zid", ("$zid", zid));
        return $"ok,{zid},0,1";
    }

    // pid, id: the speech's text, "error" if there is none.
    static string GetSpeech(SqliteConnection db, IFormCollection form, long rid) =>
        Scalar(db, "SELECT w.text FROM speeches w JOIN agenda_points p ON p.pid = w.pid JOIN sessions s ON s.id = p.session_id WHERE w.id = $id AND w.pid = $pid AND s.rid = $rid",
            ("$id", DesktopRoutes.Number(form, "id")), ("$pid", DesktopRoutes.Number(form, "pid")), ("$rid", rid)) as string ?? "error";

    // pkt, wid (0 = new), text: the new speech's id, or "ok" once an existing one is saved.
    static string SaveSpeech(SqliteConnection db, IFormCollection form, long rid)
    {
        var pid = DesktopRoutes.Number(form, "pkt");
        if (Scalar(db, PointOfCouncil, ("$pid", pid), ("$rid", rid)) is null)
            return "error";
        var wid = DesktopRoutes.Number(form, "wid");
        if (wid == 0)
            return Convert.ToString(Scalar(db, "INSERT INTO speeches (pid, text, uid, time) VALUES ($pid, $text, $uid, datetime('now', 'localtime')) RETURNING id",
                ("$pid", pid), ("$text", form["text"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid"))))!;
        return Execute(db, "UPDATE speeches SET text = $text, time = datetime('now', 'localtime') WHERE id = $id AND pid = $pid",
            ("$text", form["text"].ToString()), ("$id", wid), ("$pid", pid)) == 1 ? "ok" : "error";
    }

    // id (pid): lines "type###public###register###extension###name###file name" of the point's attachments
    // kept as files in the session's folder (not links or notes).
    static string PointFiles(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT a.typ || '###' || a.public || '###' || a.register || '###' || a.ext || '###' || a.name || '###' || a.file_name
        FROM attachments a JOIN agenda_points p ON p.pid = a.pid JOIN sessions s ON s.id = p.session_id
        WHERE a.pid = $pid AND s.rid = $rid AND a.typ NOT IN ($link, $note)
        ORDER BY a.zid
        """, ("$pid", DesktopRoutes.Number(form, "id")), ("$rid", rid), ("$link", Link), ("$note", Note));

    // pid, typ, roz (extension), nazwa: registers an attachment of the point; "ok#<zid>.<roz>#<session id>",
    // the name the client gives the file in that session's folder.
    static string AddAttachment(SqliteConnection db, IFormCollection form, long rid)
    {
        var pid = DesktopRoutes.Number(form, "pid");
        if (Scalar(db, PointOfCouncil, ("$pid", pid), ("$rid", rid)) is not long sid)
            return "error";
        var fileName = Convert.ToString(Scalar(db, """
            INSERT INTO attachments (pid, typ, name, ext, uid, added) VALUES ($pid, $typ, $name, $ext, $uid, datetime('now', 'localtime'))
            RETURNING zid || '.' || ext
            """, ("$pid", pid), ("$typ", DesktopRoutes.Number(form, "typ")), ("$name", form["nazwa"].ToString()),
            ("$ext", form["roz"].ToString()), ("$uid", DesktopRoutes.Number(form, "uid"))))!;
        Execute(db, "UPDATE attachments SET file_name = $file WHERE zid = $zid", ("$file", fileName), ("$zid", long.Parse(fileName.Split('.')[0])));
        return $"ok#{fileName}#{sid}";
    }

    // zid: removes the attachment and its file from the session's folder; "ok".
    static string DeleteAttachment(SqliteConnection db, IFormCollection form, long rid)
    {
        var zid = DesktopRoutes.Number(form, "zid");
        if (Scalar(db, "SELECT p.session_id || '/' || a.file_name " + AttachmentOfCouncil, ("$zid", zid), ("$rid", rid)) is not string file)
            return "error";
        var (sid, name) = (long.Parse(file.Split('/')[0]), file.Split('/')[1]);
        Execute(db, "DELETE FROM session_files WHERE sid = $sid AND name = $name AND $name <> ''", ("$sid", sid), ("$name", name));
        Execute(db, "DELETE FROM attachments WHERE zid = $zid", ("$zid", zid));
        return "ok";
    }

    // pid: marks the agenda point finished; "ok".
    static string FinishPoint(SqliteConnection db, IFormCollection form, long rid)
    {
        var pid = DesktopRoutes.Number(form, "pid");
        if (Scalar(db, PointOfCouncil, ("$pid", pid), ("$rid", rid)) is null)
            return "error";
        Execute(db, "INSERT OR REPLACE INTO finished_points (pid, uid, time) VALUES ($pid, $uid, datetime('now', 'localtime'))",
            ("$pid", pid), ("$uid", DesktopRoutes.Number(form, "uid")));
        return "ok";
    }

    // id (session): lines "name#size#md5" of the session's folder on the server, each ending in CRLF.
    static string SessionFiles(SqliteConnection db, IFormCollection form, long rid) => DesktopRoutes.Lines(db, """
        SELECT f.name || '#' || length(f.data) || '#' || f.md5 FROM session_files f JOIN sessions s ON s.id = f.sid
        WHERE f.sid = $sid AND s.rid = $rid ORDER BY f.name
        """, ("$sid", DesktopRoutes.Number(form, "id")), ("$rid", rid));

    // id, pk, nazwa: renames a file of the minutes; "ok".
    static string RenameMinutesFile(SqliteConnection db, IFormCollection form, long rid) =>
        Execute(db, "UPDATE minutes_files SET name = $name WHERE id = $id AND code = $code AND sid IN (SELECT id FROM sessions WHERE rid = $rid)",
            ("$name", form["nazwa"].ToString()), ("$id", DesktopRoutes.Number(form, "id")), ("$code", form["pk"].ToString()), ("$rid", rid)) == 1 ? "ok" : "error";

    // did, kod, nazwa: renames a repository document; "ok".
    static string RenameDocument(SqliteConnection db, IFormCollection form, long rid) =>
        Execute(db, "UPDATE repository_documents SET name = $name WHERE did = $did AND kod = $kod AND rid = $rid",
            ("$name", form["nazwa"].ToString()), ("$did", DesktopRoutes.Number(form, "did")), ("$kod", form["kod"].ToString()), ("$rid", rid)) == 1 ? "ok" : "error";

    // ?id=<session>&v&uid&ukod, the file as the multipart field "file": stored in (or replacing a file of
    // the same name in) the session's folder, with its MD5 by the client's rule; "ok".
    static Task UploadSessionFile(HttpContext context, Func<SqliteConnection> open) => Stored(context, open, "id", (db, u) =>
        Execute(db, "INSERT OR REPLACE INTO session_files (sid, name, data, md5, uid, time) VALUES ($sid, $name, $data, $md5, $uid, datetime('now', 'localtime'))",
            ("$sid", u.Sid), ("$name", Path.GetFileName(u.File.FileName)), ("$data", u.Data), ("$md5", ClientMd5(u.Data)), ("$uid", u.Uid)));

    // /zalaczniki/<session>/<file>?dwnid=<uid>&ukod: the file's bytes.
    static Task DownloadSessionFile(HttpContext context, Func<SqliteConnection> open, long sid, string name) => Download(context, open, """
        SELECT f.data FROM session_files f JOIN sessions s ON s.id = f.sid JOIN users u ON u.rid = s.rid
        WHERE f.sid = $sid AND f.name = $name AND u.uid = $uid AND u.ukod = $ukod
        """, ("$sid", sid), ("$name", name), ("$uid", Query(context, "dwnid")), ("$ukod", context.Request.Query["ukod"].ToString()));

    // ?t=<1 minutes|2 attachment>&sid=<meeting>&uid&ukod, the file as "file": added to the meeting's minutes; "ok".
    static Task UploadMinutesFile(HttpContext context, Func<SqliteConnection> open) => Stored(context, open, "sid", (db, u) =>
        Execute(db, "INSERT INTO minutes_files (sid, kind, name, code, data, uid, time) VALUES ($sid, $kind, $name, $code, $data, $uid, datetime('now', 'localtime'))",
            ("$sid", u.Sid), ("$kind", Query(context, "t")), ("$name", Path.GetFileName(u.File.FileName)), ("$code", RandomNumberGenerator.GetHexString(12, true)),
            ("$data", u.Data), ("$uid", u.Uid)));

    // ?uid&ukod, the file as "file": added to the council's repository; "ok".
    static Task UploadDocument(HttpContext context, Func<SqliteConnection> open) => Stored(context, open, null, (db, u) =>
        Execute(db, "INSERT INTO repository_documents (rid, kod, name, file_name, data, uid, time) VALUES ($rid, $kod, $name, $file, $data, $uid, datetime('now', 'localtime'))",
            ("$rid", u.Rid), ("$kod", RandomNumberGenerator.GetHexString(12, true)), ("$name", Path.GetFileNameWithoutExtension(u.File.FileName)),
            ("$file", Path.GetFileName(u.File.FileName)), ("$data", u.Data), ("$uid", u.Uid)));

    record Uploaded(long Rid, long Uid, long Sid, IFormFile File, byte[] Data);

    // An upload's multipart field "file" from the user of ?uid&ukod (for sessionKey, to a session of the
    // user's council): stored, "ok"; otherwise "error".
    static async Task Stored(HttpContext context, Func<SqliteConnection> open, string? sessionKey, Action<SqliteConnection, Uploaded> store)
    {
        using var db = open();
        var file = context.Request.HasFormContentType ? (await context.Request.ReadFormAsync()).Files["file"] : null;
        var (uid, sid) = (Query(context, "uid"), sessionKey is null ? 0 : Query(context, sessionKey));
        if (file is null || Scalar(db, "SELECT rid FROM users WHERE uid = $uid AND ukod = $ukod", ("$uid", uid), ("$ukod", context.Request.Query["ukod"].ToString())) is not long rid ||
            sessionKey is not null && Scalar(db, "SELECT id FROM sessions WHERE id = $sid AND rid = $rid", ("$sid", sid), ("$rid", rid)) is null)
        {
            await DesktopRoutes.Reply(context, "error");
            return;
        }
        using var data = new MemoryStream();
        await file.CopyToAsync(data);
        store(db, new Uploaded(rid, uid, sid, file, data.ToArray()));
        await DesktopRoutes.Reply(context, "ok");
    }

    // ?sid&v&ukod&kid&uid&lnrnd: the meeting's minutes and attachments; the page calls the form's
    // zmien_nazwe(id, name, pk) and otworz_url(url).
    static Task MinutesPage(HttpContext context, Func<SqliteConnection> open) => ListPage(context, open, "Protokół z posiedzenia", """
        SELECT f.id, f.kind, f.name, f.code FROM minutes_files f JOIN sessions s ON s.id = f.sid JOIN users u ON u.rid = s.rid
        WHERE f.sid = $sid AND u.uid = $uid AND u.ukod = $ukod ORDER BY f.kind, f.id
        """, r => Item((long)r[1] == 1 ? "Protokół" : "Załącznik", (string)r[2],
            $"window.external.zmien_nazwe({r[0]}, '{Js((string)r[2])}', '{r[3]}')",
            $"window.external.otworz_url('{Js(Absolute(context, $"/v4/protokol_plik.asp?id={r[0]}&pk={r[3]}"))}')"),
        ("$sid", Query(context, "sid")));

    // ?id&pk: a file of the minutes.
    static Task DownloadMinutesFile(HttpContext context, Func<SqliteConnection> open) => Download(context, open,
        "SELECT data FROM minutes_files WHERE id = $id AND code = $code", ("$id", Query(context, "id")), ("$code", context.Request.Query["pk"].ToString()));

    // ?v&ukod&kid&uid&lnrnd: the council's documents; the page calls pliki.zmien_nazwe(did, kod, name)
    // and otworz_url(url).
    static Task RepositoryPage(HttpContext context, Func<SqliteConnection> open) => ListPage(context, open, "Repozytorium dokumentów", """
        SELECT d.did, d.kod, d.name FROM repository_documents d JOIN users u ON u.rid = d.rid
        WHERE u.uid = $uid AND u.ukod = $ukod ORDER BY d.did
        """, r => Item("Dokument", (string)r[2],
            $"window.external.zmien_nazwe({r[0]}, '{r[1]}', '{Js((string)r[2])}')",
            $"window.external.otworz_url('{Js(Absolute(context, $"/v11/repozytorium_plik.asp?did={r[0]}&kod={r[1]}"))}')"));

    // ?did&kod: a repository document.
    static Task DownloadDocument(HttpContext context, Func<SqliteConnection> open) => Download(context, open,
        "SELECT data FROM repository_documents WHERE did = $did AND kod = $kod", ("$did", Query(context, "did")), ("$kod", context.Request.Query["kod"].ToString()));

    // A page listing the rows the query finds for the user of ?uid&ukod, one item a row.
    static async Task ListPage(HttpContext context, Func<SqliteConnection> open, string title, string sql, Func<object[], string> item, params (string Name, object Value)[] parameters)
    {
        using var db = open();
        var rows = Rows(db, sql, [.. parameters, ("$uid", Query(context, "uid")), ("$ukod", context.Request.Query["ukod"].ToString())]);
        await Html(context, $"<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>{title}</title></head><body><h1>{title}</h1><ul>{string.Concat(rows.Select(item))}</ul></body></html>");
    }

    // The bytes the query finds, 404 when none.
    static async Task Download(HttpContext context, Func<SqliteConnection> open, string sql, params (string Name, object Value)[] parameters)
    {
        using var db = open();
        await Bytes(context, Scalar(db, sql, parameters) as byte[]);
    }

    // ?pid&sid&v&ukod&kid&uid&lnrnd: the other points of the session to tick; its zapisz() hands the
    // ticked ids to kopiuj_punkt.kopiuj_zalaczniki("id,id", pid, sid).
    static async Task FileExporterPage(HttpContext context, Func<SqliteConnection> open)
    {
        using var db = open();
        var (pid, sid) = (Query(context, "pid"), Query(context, "sid"));
        var rows = Rows(db, """
            SELECT p.pid, p.number, p.name FROM agenda_points p JOIN sessions s ON s.id = p.session_id JOIN users u ON u.rid = s.rid
            WHERE p.session_id = $sid AND p.pid <> $pid AND u.uid = $uid AND u.ukod = $ukod ORDER BY p.position
            """, ("$sid", sid), ("$pid", pid), ("$uid", Query(context, "uid")), ("$ukod", context.Request.Query["ukod"].ToString()));
        var body = new StringBuilder("<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>Kopiowanie załączników</title><script>")
            .Append("function zapisz(){var i=[];var c=document.getElementsByName('pid');for(var k=0;k<c.length;k++){if(c[k].checked)i.push(c[k].value);}")
            .Append($"window.external.kopiuj_zalaczniki(i.join(','),{pid},{sid});}}</script></head><body><ul>");
        foreach (var r in rows)
            body.Append($"<li><label><input type=\"checkbox\" name=\"pid\" value=\"{r[0]}\"> {WebUtility.HtmlEncode($"{r[1]}. {r[2]}")}</label></li>");
        await Html(context, body.Append("</ul></body></html>").ToString());
    }

    // The client's rule (eksport.MD5CalcFile): lowercase hex MD5 of the first min(L - 1, 100000) bytes
    // followed by one zero byte; an empty file hashes nothing.
    static string ClientMd5(byte[] data)
    {
        var buffer = new byte[Math.Min(data.Length, 100001)];
        Array.Copy(data, buffer, Math.Max(buffer.Length - 1, 0));
        return Convert.ToHexStringLower(MD5.HashData(buffer));
    }

    static string Item(string kind, string name, string rename, string openUrl) =>
        $"<li>{kind}: <a href=\"#\" onclick=\"{WebUtility.HtmlEncode(openUrl)};return false\">{WebUtility.HtmlEncode(name)}</a> " +
        $"<a href=\"#\" onclick=\"{WebUtility.HtmlEncode(rename)};return false\">Zmień nazwę</a></li>";

    static Task Html(HttpContext context, string body)
    {
        context.Response.ContentType = "text/html; charset=utf-8";
        return context.Response.WriteAsync(body);
    }

    static async Task Bytes(HttpContext context, byte[]? data)
    {
        if (data is null)
        {
            context.Response.StatusCode = StatusCodes.Status404NotFound;
            return;
        }
        context.Response.ContentType = "application/octet-stream";
        await context.Response.Body.WriteAsync(data);
    }

    // The address of a path on the host the program asked for (it keeps its own host and goes through the proxy).
    static string Absolute(HttpContext context, string pathAndQuery) => $"{context.Request.Scheme}://{context.Request.Host}{pathAndQuery}";

    static string Js(string text) => text.Replace("\\", "\\\\").Replace("'", "\\'");

    static string Found(string lines) => lines == "" ? "error" : lines.TrimEnd('\r', '\n');

    static long Query(HttpContext context, string key) => long.TryParse(context.Request.Query[key].ToString().Trim(), out var n) ? n : 0;

    internal static object? Scalar(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = Command(db, sql, parameters);
        var value = command.ExecuteScalar();
        return value is DBNull ? null : value;
    }

    internal static int Execute(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = Command(db, sql, parameters);
        return command.ExecuteNonQuery();
    }

    internal static List<object[]> Rows(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = Command(db, sql, parameters);
        using var reader = command.ExecuteReader();
        var rows = new List<object[]>();
        while (reader.Read())
        {
            var row = new object[reader.FieldCount];
            reader.GetValues(row);
            rows.Add(row);
        }
        return rows;
    }

    static SqliteCommand Command(SqliteConnection db, string sql, (string Name, object Value)[] parameters)
    {
        var command = db.CreateCommand();
        command.CommandText = sql;
        foreach (var (name, value) in parameters)
            command.Parameters.AddWithValue(name, value);
        return command;
    }
}
