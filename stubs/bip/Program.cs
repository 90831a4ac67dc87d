// Stand-in for the two outside HTTP services that SessionService.ExportSessionVotingsToBip calls:
//   POST /v13/raport_glosowanie_madkom.asp  (form: id, uid, ukod, typ) -> the HTML voting report of session "id"
//   POST /api/artykul  (form: id, menuElementId, title, token, userArticleId, wsId, wsPass, wsUrl, agenda)
//        -> JSON {ArticleId, MenuId}; article id 0 publishes a new article, another id replaces that article.
//   GET  /api/artykuly -> the published articles, as the service keeps them (in memory).
// Settings: --urls=http://127.0.0.1:<port>.
using System.Net;
using System.Collections.Concurrent;

var builder = WebApplication.CreateBuilder(args);
builder.Logging.AddFilter("Microsoft.AspNetCore", LogLevel.Warning);
var app = builder.Build();

var articles = new ConcurrentDictionary<int, Article>();
var nextId = 0;

app.MapPost("/v13/raport_glosowanie_madkom.asp", async (HttpRequest request) =>
{
    var form = await request.ReadFormAsync();
    if (!int.TryParse(form["id"], out var sessionId) || string.IsNullOrEmpty(form["ukod"]))
    {
        return Results.Content(string.Empty, "text/html");
    }
    var html = $"<html><body><h1>Wyniki głosowań</h1><p>Posiedzenie {sessionId}</p>" +
               $"<p>Raport typu {WebUtility.HtmlEncode(form["typ"])} dla użytkownika {WebUtility.HtmlEncode(form["uid"])}</p></body></html>";
    return Results.Content(html, "text/html; charset=utf-8");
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
