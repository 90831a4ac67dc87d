-- Widoki, które warstwa danych czyta przez LINQ (kolumny według klas Widok*).

-- Kontakty kadencji: osoby z grup kadencji i osoby z kontem w kadencji.
CREATE VIEW "WidokKontakties" AS
    SELECT l."Id", t."Kid", l."Imie", l."Nazwisko"
      FROM "Ludzies" l JOIN "LudzieWTypaches" w ON w."Lid" = l."Id" JOIN "LudzieTypies" t ON t."Id" = w."Tid"
     WHERE coalesce(l."Aktywny", true) AND coalesce(t."Aktywny", true)
    UNION
    SELECT l."Id", u.kid, l."Imie", l."Nazwisko"
      FROM "Ludzies" l JOIN uzytkownicy u ON u.lid = l."Id"
     WHERE coalesce(l."Aktywny", true) AND coalesce(u.aktywny, false);

-- Głosowania sesji: wiersz na głosowanie w punktach sesji, bez usuniętych (Status 0).
CREATE VIEW "WidokGlosowaniaSesjes" AS
    SELECT p."Sid" AS "SessionId", g."Id" AS "VotingId"
      FROM "Glosowania" g JOIN "Punkties" p ON p."Id" = g."Pid"
     WHERE g."Status" > 0;

-- Liczba odpowiedzi na interpelację, bez usuniętych (Status 1).
CREATE VIEW "WidokInterpelacjeOdpowiedzis" AS
    SELECT o."Iid", count(*)::integer AS "Ile"
      FROM "InterpelacjeOdpowiedzis" o
     WHERE o."Status" > 1
     GROUP BY o."Iid";

-- Uczestnicy sesji: członkowie grup przypisanych do sesji.
CREATE VIEW "WidokSesjeUczestnicies" AS
    SELECT DISTINCT l."Id", sg."Sid", l."MandatAktywny"
      FROM "SesjeGrupies" sg JOIN "LudzieWTypaches" w ON w."Tid" = sg."Lid" JOIN "Ludzies" l ON l."Id" = w."Lid"
     WHERE sg."Aktywny" AND coalesce(l."Aktywny", true);
