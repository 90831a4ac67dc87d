-- Sesje, porządek obrad, wypowiedzi, notatki i dokumenty: to, czego te zadania potrzebują poza
-- schematem z modelu (wartości nadawane przez bazę).

-- Kod sesji (publiczny adres, nagrania): baza nadaje go nowej sesji, gdy zapis go nie podaje
-- (AddSessionDirectly, szablony); DuplicateSession podaje własny.
CREATE OR REPLACE FUNCTION ralrero_kod_sesji() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    IF coalesce(NEW."Kod", '') = '' THEN
        NEW."Kod" := lower(left(replace(gen_random_uuid()::text, '-', ''), 15));
    END IF;
    RETURN NEW;
END
$$;
CREATE OR REPLACE TRIGGER sesje_kod BEFORE INSERT ON "Sesjes" FOR EACH ROW EXECUTE FUNCTION ralrero_kod_sesji();

-- Wiadomości samorządowe (NewsService czyta opublikowane: status 2).
INSERT INTO "InfosamorzadStatusies" ("Id", "Nazwa") VALUES (1, 'Szkic'), (2, 'Opublikowana');
INSERT INTO "Infosamorzads" ("Tytul", "Zajawka", "Link", "Odslony", "Czas", "Status", "Uid", "Tresc", "Autor")
VALUES ('Nowe zasady transmisji obrad', 'Zmiany w transmisjach sesji', 'http://127.0.0.1/info/1', 0,
        LOCALTIMESTAMP - interval '2 days', 2, NULL, 'Od przyszłego miesiąca obrady są transmitowane w sieci.', 'Redakcja'),
       ('Głosowanie imienne w praktyce', 'Poradnik dla radnych', 'http://127.0.0.1/info/2', 0,
        LOCALTIMESTAMP - interval '1 day', 2, NULL, 'Jak przebiega głosowanie imienne.', 'Redakcja'),
       ('Szkic artykułu', 'Nieopublikowany', 'http://127.0.0.1/info/3', 0, LOCALTIMESTAMP, 1, NULL, 'Szkic.', 'Redakcja');
