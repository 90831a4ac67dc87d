// Stand-in for the classic-ASP API: the paths of the desktop program's (006_ralrero) contact manager:
// contacts, contact groups and their settings, users' sign-in data and PINs, councillors' public
// information and the recipient picker (forms kontakty, edycja_kontaktu, ludzie_grupy, edycja_grupy,
// nowagrupa, uprawnienia_globalne, Dialog1, adresaci, email). Requests are signed as in DesktopRoutes;
// a contact or group of another council gets "error".
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Data.Sqlite;

static class KontaktyRoutes
{
    // The council's active term, as sent at sign-in.
    const string ActiveTerm = "(SELECT t.kid FROM terms t WHERE t.rid = $rid AND t.active = 1 ORDER BY t.kid DESC LIMIT 1)";

    public static void Map(WebApplication app, Func<SqliteConnection> open)
    {
        var routes = new Dictionary<string, Func<SqliteConnection, IFormCollection, long, string>>
        {
            ["/pobierz_adresatow.asp"] = Recipients,                    // adresaci
            ["/pobierz_kontakt.asp"] = Contact,                         // edycja_kontaktu
            ["/zapisz_kontakt.asp"] = SaveContact,                      // edycja_kontaktu
            ["/pobierz_kontakty_do_wyslania.asp"] = ContactsToSend,     // email
            ["/pobierz_grupy.asp"] = ContactGroups,                     // ludzie_grupy
            ["/zapisz_grupy_kontaktu.asp"] = SaveContactGroups,         // ludzie_grupy
            ["/pobierz_nazwe_grupy.asp"] = Group,                       // edycja_grupy
            ["/pobierz_grupy_typy.asp"] = GroupTypes,                   // edycja_grupy
            ["/zapisz_grupe.asp"] = SaveGroup,                          // edycja_grupy
            ["/usun_grupe.asp"] = DeleteGroup,                          // edycja_grupy, nowagrupa
            ["/v7/pobierz_parametry_grupy.asp"] = GroupSettings,        // nowagrupa
            ["/v7/zapisz_grupe2.asp"] = SaveGroupSettings,              // nowagrupa
            ["/v3/pobierz_uprawnienia.asp"] = Account,                  // uprawnienia_globalne
            ["/v4/zapisz_uprawnienia.asp"] = SaveAccount,               // uprawnienia_globalne
            ["/v8/generuj_pin_uzytkownika.asp"] = NewPin,               // uprawnienia_globalne
            ["/v11/radny_informacje.asp"] = CouncillorInfo,             // Dialog1
            ["/v11/radny_informacje_zapisz.asp"] = SaveCouncillorInfo,  // Dialog1
        };
        foreach (var (path, answer) in routes)
            app.Map(path, context => DesktopRoutes.Signed(context, open, answer));
    }

    // Line 0: words for the search box joined by "#" (last names and group names); then one line
    // "lid~first~last~position~email~group" per contact and group of the active term.
    static string Recipients(SqliteConnection db, IFormCollection form, long rid)
    {
        var words = DesktopRoutes.Lines(db, $"""
            SELECT last_name FROM contacts WHERE rid = $rid AND last_name <> ''
            UNION SELECT name FROM groups WHERE rid = $rid AND kid = {ActiveTerm}
            """, ("$rid", rid)).Split("\r\n", StringSplitOptions.RemoveEmptyEntries);
        return string.Join("#", words) + "\r\n" + DesktopRoutes.Lines(db, $"""
            SELECT c.lid || '~' || c.first_name || '~' || c.last_name || '~' || c.position || '~' || c.email || '~' || g.name
            FROM contacts c JOIN contact_groups cg ON cg.lid = c.lid JOIN groups g ON g.gid = cg.gid
            WHERE c.rid = $rid AND g.kid = {ActiveTerm}
            ORDER BY c.last_name, c.first_name, g.gid
            """, ("$rid", rid));
    }

    // id: exactly 9 lines "ok, first, last, position, phone, fax, email, (empty), group", the group
    // being the contact's first group of the active term (0 for none).
    static string Contact(SqliteConnection db, IFormCollection form, long rid)
    {
        var row = Row(db, $"""
            SELECT 'ok', first_name, last_name, position, phone, fax, email, '',
                   COALESCE((SELECT MIN(cg.gid) FROM contact_groups cg JOIN groups g ON g.gid = cg.gid
                             WHERE cg.lid = c.lid AND g.kid = {ActiveTerm}), 0)
            FROM contacts c WHERE c.lid = $lid AND c.rid = $rid
            """, ("$lid", DesktopRoutes.Number(form, "id")), ("$rid", rid));
        return row is null ? "error" : string.Join("\r\n", row);
    }

    // id (0 = new), imie, nazwisko, nazwa, telefon, fax, email, typ (a group the contact joins, 0 = none):
    // "ok" and the contact's id.
    static string SaveContact(SqliteConnection db, IFormCollection form, long rid)
    {
        var lid = DesktopRoutes.Number(form, "id");
        var fields = new (string, object)[]
        {
            ("$lid", lid), ("$rid", rid), ("$imie", form["imie"].ToString()), ("$nazwisko", form["nazwisko"].ToString()),
            ("$nazwa", form["nazwa"].ToString()), ("$telefon", form["telefon"].ToString()), ("$fax", form["fax"].ToString()),
            ("$email", form["email"].ToString()),
        };
        if (lid == 0)
            lid = (long)Scalar(db, """
                INSERT INTO contacts (rid, first_name, last_name, position, phone, fax, email)
                VALUES ($rid, $imie, $nazwisko, $nazwa, $telefon, $fax, $email) RETURNING lid
                """, fields)!;
        else if (Execute(db, """
                UPDATE contacts SET first_name = $imie, last_name = $nazwisko, position = $nazwa, phone = $telefon,
                                    fax = $fax, email = $email
                WHERE lid = $lid AND rid = $rid
                """, fields) == 0)
            return "error";
        Execute(db, "INSERT OR IGNORE INTO contact_groups (lid, gid) SELECT $lid, gid FROM groups WHERE gid = $gid AND rid = $rid",
            ("$lid", lid), ("$gid", DesktopRoutes.Number(form, "typ")), ("$rid", rid));
        return "ok\r\n" + lid;
    }

    // lidy=12,7,30: lines "lid###first last" of those contacts, with no CRLF after the last.
    static string ContactsToSend(SqliteConnection db, IFormCollection form, long rid)
    {
        var lines = new List<string>();
        foreach (var id in form["lidy"].ToString().Split(','))
        {
            var row = long.TryParse(id, NumberStyles.Integer, CultureInfo.InvariantCulture, out var lid)
                ? Row(db, "SELECT lid || '###' || first_name || ' ' || last_name FROM contacts WHERE lid = $lid AND rid = $rid", ("$lid", lid), ("$rid", rid))
                : null;
            if (row is not null)
                lines.Add(row[0]);
        }
        return lines.Count == 0 ? "error" : string.Join("\r\n", lines);
    }

    // lid: "ok", "lid###first last", then "gid###name###1/0" for each group of the active term
    // (1 = the contact belongs to it), with no CRLF after the last.
    static string ContactGroups(SqliteConnection db, IFormCollection form, long rid)
    {
        var lid = DesktopRoutes.Number(form, "lid");
        var contact = Row(db, "SELECT lid || '###' || first_name || ' ' || last_name FROM contacts WHERE lid = $lid AND rid = $rid",
            ("$lid", lid), ("$rid", rid));
        if (contact is null)
            return "error";
        return "ok\r\n" + contact[0] + "\r\n" + Joined(db, $"""
            SELECT g.gid || '###' || g.name || '###' || EXISTS (SELECT 1 FROM contact_groups cg WHERE cg.lid = $lid AND cg.gid = g.gid)
            FROM groups g WHERE g.rid = $rid AND g.kid = {ActiveTerm} ORDER BY g.gid
            """, ("$lid", lid), ("$rid", rid));
    }

    // lid, grupy=3,7,12: the contact belongs to exactly those groups of the active term: "ok".
    static string SaveContactGroups(SqliteConnection db, IFormCollection form, long rid)
    {
        var lid = DesktopRoutes.Number(form, "lid");
        if (Row(db, "SELECT lid FROM contacts WHERE lid = $lid AND rid = $rid", ("$lid", lid), ("$rid", rid)) is null)
            return "error";
        Execute(db, $"DELETE FROM contact_groups WHERE lid = $lid AND gid IN (SELECT gid FROM groups WHERE rid = $rid AND kid = {ActiveTerm})",
            ("$lid", lid), ("$rid", rid));
        foreach (var gid in form["grupy"].ToString().Split(','))
            Execute(db, $"INSERT OR IGNORE INTO contact_groups (lid, gid) SELECT $lid, gid FROM groups WHERE gid = $gid AND rid = $rid AND kid = {ActiveTerm}",
                ("$lid", lid), ("$gid", gid), ("$rid", rid));
        return "ok";
    }

    // gid: "gid###type###name".
    static string Group(SqliteConnection db, IFormCollection form, long rid) =>
        Row(db, "SELECT gid || '###' || type || '###' || name FROM groups WHERE gid = $gid AND rid = $rid",
            ("$gid", DesktopRoutes.Number(form, "gid")), ("$rid", rid))?[0] ?? "error";

    // Lines "id###name" of the group types, with no CRLF after the last.
    static string GroupTypes(SqliteConnection db, IFormCollection form, long rid) =>
        Joined(db, "SELECT id || '###' || name FROM group_types ORDER BY id");

    // gid (0 = a new group of the active term), typ, nazwa: "1".
    static string SaveGroup(SqliteConnection db, IFormCollection form, long rid)
    {
        var gid = DesktopRoutes.Number(form, "gid");
        var fields = new (string, object)[]
        {
            ("$gid", gid), ("$rid", rid), ("$typ", DesktopRoutes.Number(form, "typ")), ("$nazwa", form["nazwa"].ToString()),
        };
        var saved = gid == 0
            ? Execute(db, $"INSERT INTO groups (rid, kid, type, name) SELECT $rid, {ActiveTerm}, $typ, $nazwa WHERE {ActiveTerm} IS NOT NULL", fields)
            : Execute(db, "UPDATE groups SET type = $typ, name = $nazwa WHERE gid = $gid AND rid = $rid", fields);
        return saved == 1 ? "1" : "error";
    }

    // gid: the group, its settings and who belongs to it are gone: "ok".
    static string DeleteGroup(SqliteConnection db, IFormCollection form, long rid)
    {
        var gid = DesktopRoutes.Number(form, "gid");
        if (Row(db, "SELECT gid FROM groups WHERE gid = $gid AND rid = $rid", ("$gid", gid), ("$rid", rid)) is null)
            return "error";
        foreach (var table in new[] { "contact_groups", "group_settings", "groups" })
            Execute(db, $"DELETE FROM {table} WHERE gid = $gid", ("$gid", gid));
        return "ok";
    }

    // gid: "$$$"-joined gid, name, meetings, meeting name, numbering, register, register name,
    // document name, numbering scheme, num1, num2, num3, meeting number format, guests, temporary.
    static string GroupSettings(SqliteConnection db, IFormCollection form, long rid)
    {
        var row = Row(db, """
            SELECT g.gid, g.name, g.meetings, g.meeting_name, COALESCE(s.numbering, 0), COALESCE(s.register, 0),
                   COALESCE(s.register_name, ''), COALESCE(s.document_name, ''), COALESCE(s.scheme, ''),
                   COALESCE(s.num1, '2'), COALESCE(s.num2, '3'), COALESCE(s.num3, '4'), COALESCE(s.meeting_format, '1'),
                   COALESCE(s.guests, 0), COALESCE(s.temporary, 0)
            FROM groups g LEFT JOIN group_settings s ON s.gid = g.gid
            WHERE g.gid = $gid AND g.rid = $rid
            """, ("$gid", DesktopRoutes.Number(form, "gid")), ("$rid", rid));
        return row is null ? "error" : string.Join("$$$", row);
    }

    // gtemp, gid (0 = a new group of the active term), nazwa, dys, posiedzenia, nazwa_posiedzenia,
    // numeracja, rejestr, rejestr_nazwa, dokument_nazwa, schemat, num1, num2, num3, fnum: "1".
    static string SaveGroupSettings(SqliteConnection db, IFormCollection form, long rid)
    {
        var gid = DesktopRoutes.Number(form, "gid");
        var group = new (string, object)[]
        {
            ("$gid", gid), ("$rid", rid), ("$nazwa", form["nazwa"].ToString()), ("$posiedzenia", DesktopRoutes.Number(form, "posiedzenia")),
            ("$nazwa_posiedzenia", form["nazwa_posiedzenia"].ToString()),
        };
        if (gid == 0)
            gid = Scalar(db, $"""
                INSERT INTO groups (rid, kid, name, meetings, meeting_name)
                SELECT $rid, {ActiveTerm}, $nazwa, $posiedzenia, $nazwa_posiedzenia WHERE {ActiveTerm} IS NOT NULL RETURNING gid
                """, group) as long? ?? 0;
        else if (Execute(db, "UPDATE groups SET name = $nazwa, meetings = $posiedzenia, meeting_name = $nazwa_posiedzenia WHERE gid = $gid AND rid = $rid", group) == 0)
            gid = 0;
        if (gid == 0)
            return "error";
        Execute(db, """
            INSERT OR REPLACE INTO group_settings (gid, numbering, register, register_name, document_name, scheme, num1, num2, num3,
                                                   meeting_format, guests, temporary)
            VALUES ($gid, $numeracja, $rejestr, $rejestr_nazwa, $dokument_nazwa, $schemat, $num1, $num2, $num3, $fnum, $dys, $gtemp)
            """, ("$gid", gid), ("$numeracja", DesktopRoutes.Number(form, "numeracja")), ("$rejestr", DesktopRoutes.Number(form, "rejestr")),
            ("$rejestr_nazwa", form["rejestr_nazwa"].ToString()), ("$dokument_nazwa", form["dokument_nazwa"].ToString()),
            ("$schemat", form["schemat"].ToString()), ("$num1", form["num1"].ToString()), ("$num2", form["num2"].ToString()),
            ("$num3", form["num3"].ToString()), ("$fnum", form["fnum"].ToString()), ("$dys", DesktopRoutes.Number(form, "dys")),
            ("$gtemp", DesktopRoutes.Number(form, "gtemp")));
        return "1";
    }

    // lid: 10 lines "ok", lid, the contact's first and last name, the account's rights (komunikator,
    // komisje, sesje, zarzadzanie, eksport, import, nadawanie_uprawnien, forum), its login, first and
    // last name and uid (0 and empty lines for none), and a free login proposed for a new account.
    static string Account(SqliteConnection db, IFormCollection form, long rid)
    {
        var row = Row(db, """
            SELECT 'ok', c.lid, c.first_name, c.last_name,
                   COALESCE(r.komunikator || ',' || r.komisje || ',' || r.sesje || ',' || r.zarzadzanie || ',' || r.eksport || ',' ||
                            r.import || ',' || r.nadawanie_uprawnien || ',' || r.forum, ''),
                   COALESCE(u.login, ''), COALESCE(n.first_name, ''), COALESCE(n.last_name, ''), COALESCE(u.uid, 0)
            FROM contacts c LEFT JOIN user_rights r ON r.lid = c.lid LEFT JOIN users u ON u.uid = r.uid
                 LEFT JOIN account_names n ON n.uid = u.uid
            WHERE c.lid = $lid AND c.rid = $rid
            """, ("$lid", DesktopRoutes.Number(form, "lid")), ("$rid", rid));
        return row is null ? "error" : string.Join("\r\n", row) + "\r\n" + FreeLogin(db, row[2], row[3]);
    }

    // First letter of the first name and the last name, in small Latin letters, with a number added
    // when another account has it: "Anna Zielińska" gives "azielinska".
    static string FreeLogin(SqliteConnection db, string first, string last)
    {
        var latin = new StringBuilder();
        foreach (var c in (first.Length > 0 ? first[..1] : "") + last)
            foreach (var d in c.ToString().Replace("ł", "l").Replace("Ł", "L").Normalize(NormalizationForm.FormD).ToLowerInvariant())
                if (d is >= 'a' and <= 'z' or >= '0' and <= '9')
                    latin.Append(d);
        var login = latin.ToString();
        for (var n = 2; Row(db, "SELECT uid FROM users WHERE login = $login", ("$login", login)) is not null; n++)
            login = latin.ToString() + n;
        return login;
    }

    // lid, uid2 (0 = a new account for the contact), imie, nazwisko, login, haslo ("" keeps the
    // password), pin ("" keeps it, -1 removes it): "ok", or the reason shown to the user.
    static string SaveAccount(SqliteConnection db, IFormCollection form, long rid)
    {
        var lid = DesktopRoutes.Number(form, "lid");
        var uid = DesktopRoutes.Number(form, "uid2");
        var login = form["login"].ToString();
        var contact = Row(db, "SELECT email FROM contacts WHERE lid = $lid AND rid = $rid", ("$lid", lid), ("$rid", rid));
        if (contact is null || uid != 0 && Row(db, "SELECT uid FROM user_rights WHERE uid = $uid AND lid = $lid", ("$uid", uid), ("$lid", lid)) is null)
            return "error";
        if (Row(db, "SELECT uid FROM users WHERE login = $login AND uid <> $uid", ("$login", login), ("$uid", uid)) is not null)
            return "Login " + login + " ma już inny użytkownik.";
        var account = new (string, object)[]
        {
            ("$uid", uid), ("$rid", rid), ("$lid", lid), ("$login", login), ("$haslo", form["haslo"].ToString()),
            ("$imie", form["imie"].ToString()), ("$nazwisko", form["nazwisko"].ToString()), ("$email", contact[0]),
            ("$ukod", RandomNumberGenerator.GetHexString(6, true)),
        };
        if (uid == 0)
        {
            uid = (long)Scalar(db, "INSERT INTO users (ukod, login, password, name, rid) VALUES ($ukod, $login, $haslo, $imie || ' ' || $nazwisko, $rid) RETURNING uid", account)!;
            Execute(db, "INSERT INTO user_rights (uid, lid, email_start, uid_new) VALUES ($uid, $lid, $email, $uid)", ("$uid", uid), ("$lid", lid), ("$email", contact[0]));
            account[0] = ("$uid", uid);
        }
        else
            Execute(db, "UPDATE users SET login = $login, name = $imie || ' ' || $nazwisko, password = CASE WHEN $haslo = '' THEN password ELSE $haslo END WHERE uid = $uid", account);
        Execute(db, "INSERT OR REPLACE INTO account_names (uid, first_name, last_name) VALUES ($uid, $imie, $nazwisko)", account);
        var pin = form["pin"].ToString();
        if (pin == "-1")
            Execute(db, "DELETE FROM user_pins WHERE uid = $uid", ("$uid", uid));
        else if (pin != "" && pin.All(char.IsAsciiDigit))
            Execute(db, "INSERT OR REPLACE INTO user_pins (uid, pin) VALUES ($uid, $pin)", ("$uid", uid), ("$pin", pin));
        return "ok";
    }

    // A four-digit PIN that no user of the council has.
    static string NewPin(SqliteConnection db, IFormCollection form, long rid)
    {
        string pin;
        do
            pin = RandomNumberGenerator.GetInt32(1000, 10000).ToString(CultureInfo.InvariantCulture);
        while (Row(db, "SELECT p.uid FROM user_pins p JOIN users u ON u.uid = p.uid WHERE u.rid = $rid AND p.pin = $pin", ("$rid", rid), ("$pin", pin)) is not null);
        return pin;
    }

    // lid: 5 lines: duty hours, district number, district description, public e-mail, club.
    static string CouncillorInfo(SqliteConnection db, IFormCollection form, long rid)
    {
        var row = Row(db, """
            SELECT COALESCE(i.duty, ''), COALESCE(i.district, ''), COALESCE(i.district_description, ''), COALESCE(i.email, ''), COALESCE(i.club, '')
            FROM contacts c LEFT JOIN councillor_info i ON i.lid = c.lid
            WHERE c.lid = $lid AND c.rid = $rid
            """, ("$lid", DesktopRoutes.Number(form, "lid")), ("$rid", rid));
        return row is null ? "error" : string.Join("\r\n", row);
    }

    // lid, dyzur, okreg, okreg_opis, email, klub: "ok".
    static string SaveCouncillorInfo(SqliteConnection db, IFormCollection form, long rid) =>
        Execute(db, """
            INSERT OR REPLACE INTO councillor_info (lid, duty, district, district_description, email, club)
            SELECT lid, $dyzur, $okreg, $okreg_opis, $email, $klub FROM contacts WHERE lid = $lid AND rid = $rid
            """, ("$lid", DesktopRoutes.Number(form, "lid")), ("$rid", rid), ("$dyzur", form["dyzur"].ToString()),
            ("$okreg", form["okreg"].ToString()), ("$okreg_opis", form["okreg_opis"].ToString()), ("$email", form["email"].ToString()),
            ("$klub", form["klub"].ToString())) == 1 ? "ok" : "error";

    // Lines with no CRLF after the last: the callers split them and read every line.
    static string Joined(SqliteConnection db, string sql, params (string Name, object Value)[] parameters) =>
        DesktopRoutes.Lines(db, sql, parameters).TrimEnd('\r', '\n');

    // The first row's columns as text, or null when there is none.
    static string[]? Row(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = DesktopRoutes.Command(db, sql, parameters);
        using var reader = command.ExecuteReader();
        if (!reader.Read())
            return null;
        var row = new string[reader.FieldCount];
        for (var i = 0; i < row.Length; i++)
            row[i] = Convert.ToString(reader.GetValue(i), CultureInfo.InvariantCulture) ?? "";
        return row;
    }

    static object? Scalar(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = DesktopRoutes.Command(db, sql, parameters);
        return command.ExecuteScalar();
    }

    static int Execute(SqliteConnection db, string sql, params (string Name, object Value)[] parameters)
    {
        using var command = DesktopRoutes.Command(db, sql, parameters);
        return command.ExecuteNonQuery();
    }
}
