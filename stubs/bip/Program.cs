// Stand-in for the two outside HTTP services that SessionService.ExportSessionVotingsToBip calls:
//   POST /v13/raport_glosowanie_madkom.asp  (form: id, uid, ukod, typ) -> the HTML voting report of session "id",
//        built from the back end's database: each finished voting of the session with its count per answer;
//        an empty page unless uid and ukod are the person and code of an active account of the session's term.
//   POST /api/artykul  (form: id, menuElementId, title, token, userArticleId, wsId, wsPass, wsUrl, agenda)
//        -> JSON {ArticleId, MenuId}; article id 0 publishes a new article, another id replaces that article.
//   GET  /api/artykuly -> the published articles, as the service keeps them (in memory).
// Settings: --urls=http://127.0.0.1:<port>, --ConnectionStrings:ralrero=<the back end's PostgreSQL database>.
using System.Net;
using System.Collections.Concurrent;
using System.Text;
using Npgsql;

var builder = WebApplication.CreateBuilder(args);
builder.Logging.AddFilter("Microsoft.AspNetCore", LogLevel.Warning);
var connectionString = builder.Configuration.GetConnectionString("ralrero")
    ?? throw new InvalidOperationException("ConnectionStrings:ralrero is not set");
var app = builder.Build();

var articles = new ConcurrentDictionary<int, Article>();
var nextId = 0;

app.MapPost("/v13/raport_glosowanie_madkom.asp", async (HttpRequest request) =>
{
    var form = await request.ReadFormAsync();
    if (!int.TryParse(form["id"], out var sessionId) || !int.TryParse(form["uid"], out var personId) || string.IsNullOrEmpty(form["ukod"]))
    {
        return Results.Content(string.Empty, "text/html");
    }
    await using var connection = new NpgsqlConnection(connectionString);
    await connection.OpenAsync();
    var html = new StringBuilder("<html><body><h1>Wyniki głosowań</h1>");
    await using (var session = new NpgsqlCommand(
        @"SELECT s.""NazwaPos"", s.""Czas"" FROM ""Sesjes"" s JOIN uzytkownicy u ON u.kid = s.""Kid""
           WHERE s.""Id"" = @sid AND u.lid = @lid AND u.kod = @kod AND u.aktywny", connection))
    {
        session.Parameters.AddWithValue("sid", sessionId);
        session.Parameters.AddWithValue("lid", personId);
        session.Parameters.AddWithValue("kod", form["ukod"].ToString());
        await using var reader = await session.ExecuteReaderAsync();
        if (!await reader.ReadAsync())
        {
            return Results.Content(string.Empty, "text/html");
        }
        html.Append($"<p>{WebUtility.HtmlEncode(reader.IsDBNull(0) ? "" : reader.GetString(0))} {(reader.IsDBNull(1) ? "" : reader.GetDateTime(1).ToString("dd.MM.yyyy"))}</p>");
    }
    await using (var votings = new NpgsqlCommand(
        @"SELECT g.""Id"", g.""Nazwa"", o.""Wybor"", o.""Ile"" FROM ""Glosowania"" g
            JOIN ""Punkties"" p ON p.""Id"" = g.""Pid"" JOIN ""GlosowaniaOdpowiedzis"" o ON o.""Gid"" = g.""Id""
           WHERE p.""Sid"" = @sid AND g.""Status"" = 3
           ORDER BY p.""Kolejnosc"", g.""Kolejnosc"", g.""Id"", o.""Id""", connection))
    {
        votings.Parameters.AddWithValue("sid", sessionId);
        await using var reader = await votings.ExecuteReaderAsync();
        var voting = 0;
        while (await reader.ReadAsync())
        {
            if (reader.GetInt32(0) != voting)
            {
                html.Append(voting == 0 ? "" : "</p>").Append($"<h2>{WebUtility.HtmlEncode(reader.GetString(1))}</h2><p>");
                voting = reader.GetInt32(0);
            }
            else
            {
                html.Append(", ");
            }
            html.Append($"{WebUtility.HtmlEncode(reader.GetString(2))}: {reader.GetInt16(3)}");
        }
        html.Append(voting == 0 ? "<p>Brak zakończonych głosowań.</p>" : "</p>");
    }
    return Results.Content(html.Append("</body></html>").ToString(), "text/html; charset=utf-8");
});

app.MapPost("/api/artykul", async (HttpRequest request) =>
{
    var form = await request.ReadFormAsync();
    if (string.IsNullOrEmpty(form["token"]) || string.IsNullOrEmpty(form["wsId"]) || string.IsNullOrEmpty(form["wsPass"]))
    {
        return Results.Unauthorized();
    }
    if (!int.TryParse(form["menuElementId"], out var menuId) || string.IsNullOrEmpty(form["title"]))
    {
        return Results.BadRequest();
    }
    var id = int.TryParse(form["id"], out var given) && articles.ContainsKey(given) ? given : Interlocked.Increment(ref nextId);
    articles[id] = new Article(id, menuId, form["title"]!, form["agenda"].ToString(), form["userArticleId"].ToString(), form["wsUrl"].ToString());
    return Results.Json(new { ArticleId = id, MenuId = menuId });
});

app.MapGet("/api/artykuly", () => articles.Values.OrderBy(article => article.ArticleId));

app.Run();

record Article(int ArticleId, int MenuId, string Title, string Agenda, string UserArticleId, string WsUrl);
