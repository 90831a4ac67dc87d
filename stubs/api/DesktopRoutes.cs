// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) sign-in and of
// what it loads right after it (groups, meetings, registers, contacts, credits, task statuses).
// Every request is a form POST; all but the sign-in end in uid and ukod of the signed-in user,
// and an unknown pair gets "error". Lines of a list end in CRLF, as the callers split them.
using System.Globalization;
using System.Security.Cryptography;
using Microsoft.Data.Sqlite;

static class DesktopRoutes
{
    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        app.Map("/logowanie.asp", context => SignIn(context, open));
        var lists = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, string>>
        {
            ["/v7/pobierz_grupy_menu.asp"] = GroupsMenu,          // globalne.wczytaj_grupy
            ["/v7/pobierz_posiedzenia_menu.asp"] = MeetingsMenu,  // globalne.wczytaj_posiedzenia, wczytaj_zarzad_do_menu
            ["/v7/pobierz_rejestry_menu.asp"] = RegistersMenu,    // globalne.wczytaj_rejestry
            ["/v7/pobierz_kontakty.asp"] = Contacts,              // kontakty.wczytaj_kontakty
            ["/v2/pobierz_statusy.asp"] = TaskStatuses,           // globalne.tstatusy
            ["/pobierz_kredyty.asp"] = Credits,                   // globalne.pobierz_kredyty
        };
        foreach (var (path, answer) in lists)
            app.Map(path, context => Signed(context, open, answer));
    }

    // login, haslo (as typed), zapamietaj (1/0), v; or uid, autoklucz, v (automatic sign-in).
    // The reply of Logowanie.zaloguj: "OK" and 27 more lines, or "Access denied".
    static async Task SignIn(HttpContext context, Func<SqliteConnection> open)
    {
        var form = await ReadForm(context);
        using var db = open();
        using var find = db.CreateCommand();
        if (form.ContainsKey("login"))
        {
            find.CommandText = "SELECT u.uid FROM users u JOIN user_rights r ON r.uid = u.uid WHERE u.login = $login AND u.password = $haslo";
            find.Parameters.AddWithValue("$login", form["login"].ToString());
            find.Parameters.AddWithValue("$haslo", form["haslo"].ToString());
        }
        else
        {
            find.CommandText = "SELECT u.uid FROM users u JOIN user_rights r ON r.uid = u.uid WHERE u.uid = $uid AND r.autoklucz = $klucz AND r.autoklucz <> ''";
            find.Parameters.AddWithValue("$uid", Number(form, "uid"));
            find.Parameters.AddWithValue("$klucz", form["autoklucz"].ToString());
        }
        if (find.ExecuteScalar() is not long uid)
        {
            await Reply(context, "Access denied");
            return;
        }
        using (var record = Command(db, "INSERT INTO sign_ins (uid, time) VALUES ($uid, datetime('now', 'localtime'))", ("$uid", uid)))
            record.ExecuteNonQuery();    // for /v7/aktywnosc_uzytkownikow.asp
        if (form.ContainsKey("login"))
        {
            // A new key for automatic sign-in when asked to remember the user, none otherwise.
            using var key = db.CreateCommand();
            key.CommandText = "UPDATE user_rights SET autoklucz = $klucz WHERE uid = $uid";
            key.Parameters.AddWithValue("$klucz", form["zapamietaj"] == "1" ? RandomNumberGenerator.GetHexString(32, true) : "");
            key.Parameters.AddWithValue("$uid", uid);
            key.ExecuteNonQuery();
        }
        using var data = db.CreateCommand();
        data.CommandText = """
            SELECT c.version, '', u.name, c.name,
                   COALESCE((SELECT t.kid || ',' || t.code FROM terms t WHERE t.rid = u.rid AND t.active = 1 ORDER BY t.kid DESC LIMIT 1), ''),
                   u.uid || ',' || u.ukod, c.credits, c.price_sms, c.price_fax, c.price_email,
                   r.komunikator || ',' || r.komisje || ',' || r.sesje || ',' || r.zarzadzanie || ',' || r.eksport || ',' ||
                       r.import || ',' || r.nadawanie_uprawnien || ',' || r.forum,
                   u.rid, r.email_start, c.board_gid, r.awatar, r.w_aktywny, r.autoklucz, r.uid_new, r.weryfikacja,
                   r.tryb_wyborczy, r.zaproszenia, r.glosowanie, r.dyskusja, r.sms, r.informator, r.biplo, r.interpelacje
            FROM users u JOIN user_rights r ON r.uid = u.uid JOIN councils c ON c.rid = u.rid
            WHERE u.uid = $uid
            """;
        data.Parameters.AddWithValue("$uid", uid);
        using var row = data.ExecuteReader();
        if (!row.Read())
        {
            await Reply(context, "Access denied");
            return;
        }
        var lines = new List<string> { "OK" };
        for (var i = 0; i < row.FieldCount; i++)
            lines.Add(Convert.ToString(row.GetValue(i), CultureInfo.InvariantCulture) ?? "");
        await Reply(context, string.Join("\r\n", lines));
    }

    // kid: lines "gid$$$name" of the term's groups that hold meetings (committees).
    static string GroupsMenu(SqliteConnection db, IFormCollection form, long rid) => Lines(db,
        "SELECT gid || '$$$' || name FROM groups WHERE rid = $rid AND kid = $kid AND meetings = 1 ORDER BY gid",
        ("$rid", rid), ("$kid", Number(form, "kid")));

    // kid, optional gid: lines "gid$$$id$$$number$$$draft$$$text$$$code" (code: the public page /posiedzenie8/<code>), council sessions under gid 0.
    static string MeetingsMenu(SqliteConnection db, IFormCollection form, long rid) => Lines(db, $"""
        SELECT m.gid || '$$$' || m.id || '$$$' || m.number || '$$$' || m.draft || '$$$' ||
               {PosiedzeniaRoutes.Title} || '$$$' || s.code
        FROM meetings m JOIN sessions s ON s.id = m.id LEFT JOIN groups g ON g.gid = m.gid
        WHERE s.rid = $rid AND m.kid = $kid AND ($gid = '' OR m.gid = $gid)
        ORDER BY m.date, m.id
        """, ("$rid", rid), ("$kid", Number(form, "kid")), ("$gid", form["gid"].ToString()));

    // Lines "id$$$type$$$name" of the council's registers.
    static string RegistersMenu(SqliteConnection db, IFormCollection form, long rid) => Lines(db,
        "SELECT id || '$$$' || type || '$$$' || name FROM registers WHERE rid = $rid ORDER BY id",
        ("$rid", rid));

    // kid: one line "lid~first~last~position~phone~fax~email~gid~group" per contact and group of the term.
    static string Contacts(SqliteConnection db, IFormCollection form, long rid) => Lines(db, """
        SELECT c.lid || '~' || c.first_name || '~' || c.last_name || '~' || c.position || '~' || c.phone || '~' ||
               c.fax || '~' || c.email || '~' || g.gid || '~' || g.name
        FROM contacts c JOIN contact_groups cg ON cg.lid = c.lid JOIN groups g ON g.gid = cg.gid
        WHERE c.rid = $rid AND g.kid = $kid
        ORDER BY g.gid, c.last_name, c.first_name
        """, ("$rid", rid), ("$kid", Number(form, "kid")));

    // Lines "id###name".
    static string TaskStatuses(SqliteConnection db, IFormCollection form, long rid) => Lines(db,
        "SELECT id || '###' || name FROM task_statuses ORDER BY id");

    // The council's credits as a number.
    static string Credits(SqliteConnection db, IFormCollection form, long rid) => Lines(db,
        "SELECT credits FROM councils WHERE rid = $rid", ("$rid", rid)).TrimEnd();

    internal static async Task Signed(HttpContext context, Func<SqliteConnection> open, Func<SqliteConnection, IFormCollection, long, string> answer)
    {
        var form = await ReadForm(context);
        using var db = open();
        using var user = db.CreateCommand();
        user.CommandText = "SELECT rid FROM users WHERE uid = $uid AND ukod = $ukod";
        user.Parameters.AddWithValue("$uid", Number(form, "uid"));
        user.Parameters.AddWithValue("$ukod", form["ukod"].ToString());
        await Reply(context, user.ExecuteScalar() is long rid ? answer(db, form, rid) : "error");
    }

    internal static string Lines(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = Command(db, sql, parameters);
        using var reader = command.ExecuteReader();
        var body = new System.Text.StringBuilder();
        while (reader.Read())
            body.Append(reader.GetString(0)).Append("\r\n");
        return body.ToString();
    }

    // A command of the given SQL with its parameters.
    internal static SqliteCommand Command(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        var command = db.CreateCommand();
        command.CommandText = sql;
        foreach (var (name, value) in parameters)
            command.Parameters.AddWithValue(name, value);
        return command;
    }

    internal static long Number(IFormCollection form, string key) =>
        long.TryParse(form[key], NumberStyles.Integer, CultureInfo.InvariantCulture, out var n) ? n : 0;

    internal static async Task<IFormCollection> ReadForm(HttpContext context) =>
        context.Request.HasFormContentType ? await context.Request.ReadFormAsync() : FormCollection.Empty;

    internal static Task Reply(HttpContext context, string body)
    {
        context.Response.ContentType = "text/plain; charset=utf-8";
        return context.Response.WriteAsync(body);
    }
}
