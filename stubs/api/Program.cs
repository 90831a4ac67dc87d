// Stand-in for the classic-ASP HTTP API that 006_ralrero, 007_WindowsApplication1 and 008_Record call.
// The programs keep their hard-coded hosts and reach it through http_proxy, so it answers proxy-form
// requests (absolute URI in the request line) by path, whatever the host.
// Settings: --Db=<SQLite file> (default ralrero-api.db), --SetupZip=<zip served as the updater's setup>,
// --seed (adds seed*.sql), --urls=http://127.0.0.1:<port>.
using System.Globalization;
using Microsoft.Data.Sqlite;

var seed = args.Contains("--seed");
var builder = WebApplication.CreateBuilder(args.Where(a => a != "--seed").ToArray());
builder.Logging.AddFilter("Microsoft.AspNetCore", LogLevel.Warning);
var connectionString = new SqliteConnectionStringBuilder { DataSource = builder.Configuration["Db"] ?? "ralrero-api.db" }.ToString();
var setupZip = builder.Configuration["SetupZip"];
var app = builder.Build();

using (var db = Open())
{
    foreach (var kind in seed ? new[] { "schema", "seed" } : new[] { "schema" })    // schema.sql before schema-006.sql, ...
        foreach (var file in Directory.GetFiles(AppContext.BaseDirectory, kind + "*.sql").OrderBy(Path.GetFileNameWithoutExtension, StringComparer.Ordinal))
            Execute(db, File.ReadAllText(file));
}

app.Use(async (context, next) =>
{
    Console.WriteLine($"{context.Request.Method} {context.Request.Host}{context.Request.Path}{context.Request.QueryString}");
    await next();
});

// Route table: each called path and its handler, answering in the format the callers parse.
var routes = new Dictionary<string, RequestDelegate>
{
    ["/download/ralrero_setup.zip"] = SetupZip,           // 007 Form1.Button1_Click
    ["/admin/time.asp"] = Time,                          // 008 Record.StartRecording_Click
    ["/admin/upload_recording.asp"] = UploadRecording,   // 008 Record.eksport_Click
};
foreach (var (path, handler) in routes)
    app.Map(path, handler);
DesktopRoutes.Map(app, Open);                            // 006 sign-in and the menus after it
GlosowaniaRoutes.Map(app, Open);                         // 006 votes, polls, resolutions, attendance, quorum
PosiedzeniaRoutes.Map(app, Open);                        // 006 sessions, meetings, agenda, discussion, breaks
ZalacznikiRoutes.Map(app, Open);                         // 006 attachments, links, notes, speeches, session files, minutes, repository
KontaktyRoutes.Map(app, Open);                           // 006 contacts, groups, user rights, councillor information
RejestryRoutes.Map(app, Open);                           // 006 interpellations, registers of acts, task schedules
WiadomosciRoutes.Map(app, Open);                         // 006 SMS, faxes, e-mail, announcements, invitations, printouts, chat
StronyRoutes.Map(app, Open);                             // 006 pages of its browser windows: start, welcome, rights, session, questions, sign-ins, attendance

app.Run();

// The setup archive the updater downloads: the file given by --SetupZip.
async Task SetupZip(HttpContext context)
{
    if (setupZip is null || !File.Exists(setupZip))
    {
        context.Response.StatusCode = StatusCodes.Status404NotFound;
        return;
    }
    context.Response.ContentType = "application/zip";
    await context.Response.SendFileAsync(Path.GetFullPath(setupZip));
}

// Server's local time as yyyy-MM-dd HH:mm:ss.
Task Time(HttpContext context) =>
    Text(context, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture));

// id, ekod, uid, ukod, time in the query; the MP3 as the multipart field "file".
// Stored against the session when uid and ukod belong to a user: "ok", else "error".
async Task UploadRecording(HttpContext context)
{
    var query = context.Request.Query;
    var file = context.Request.HasFormContentType ? (await context.Request.ReadFormAsync()).Files["file"] : null;
    if (file is null || !int.TryParse(query["id"], out var sessionId) || !int.TryParse(query["uid"], out var uid))
    {
        await Text(context, "error");
        return;
    }
    using var db = Open();
    if (!UserExists(db, uid, query["ukod"].ToString()))
    {
        await Text(context, "error");
        return;
    }
    using var mp3 = new MemoryStream();
    await file.CopyToAsync(mp3);
    using var insert = db.CreateCommand();
    insert.CommandText = "INSERT INTO recordings (session_id, uid, time, file_name, mp3) VALUES ($session, $uid, $time, $name, $mp3)";
    insert.Parameters.AddWithValue("$session", sessionId);
    insert.Parameters.AddWithValue("$uid", uid);
    insert.Parameters.AddWithValue("$time", query["time"].ToString());
    insert.Parameters.AddWithValue("$name", file.FileName);
    insert.Parameters.AddWithValue("$mp3", mp3.ToArray());
    insert.ExecuteNonQuery();
    await Text(context, "ok");
}

bool UserExists(SqliteConnection db, int uid, string ukod)
{
    using var command = db.CreateCommand();
    command.CommandText = "SELECT COUNT(*) FROM users WHERE uid = $uid AND ukod = $ukod";
    command.Parameters.AddWithValue("$uid", uid);
    command.Parameters.AddWithValue("$ukod", ukod);
    return (long)command.ExecuteScalar()! > 0;
}

SqliteConnection Open()
{
    var db = new SqliteConnection(connectionString);
    db.Open();
    return db;
}

static void Execute(SqliteConnection db, string sql)
{
    using var command = db.CreateCommand();
    command.CommandText = sql;
    command.ExecuteNonQuery();
}

// Plain text with no trailing newline: the callers compare the whole body.
static Task Text(HttpContext context, string body)
{
    context.Response.ContentType = "text/plain; charset=utf-8";
    return context.Response.WriteAsync(body);
}
