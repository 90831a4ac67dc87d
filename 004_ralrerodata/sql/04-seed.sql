-- Dane startowe: rada z kadencją, grupy (rada, komisja), radni i administrator z kontami,
-- sesja z porządkiem obrad. Hasła i PIN-y są wpisane jako oczekujące (haslo_new, pin_nowy);
-- aktualizuj_hasla_uzytkownikow() na końcu zapisuje je tak, jak sprawdza je zaloguj_new.
--   administrator: login admin, hasło admin1234, PIN 1234
--   radni: login radny1..radny3, hasło radny1234, PIN 1111
-- Pula licencji rady (3 + 1) mieści tylko te cztery konta: nowe konto czeka na dokupienie licencji.

INSERT INTO "RadyMiejskies" ("Id", "Nazwa", "Domena", "Klient", "Licencje", "LicencjeAdmin", "Miasto",
    "Sms", "Glosowanie", "Informator", "Interpelacje", "Dyskusja", "Biplo", "Dicentis")
VALUES (1, 'Rada Miejska w Przykładowie', '', 1, 3, 1, 'Przykładowo', 1, 1, 1, 1, 1, 0, false);

INSERT INTO "RadaKadencjes" ("Id", "Rid", "Kod", "RokOd", "RokDo") VALUES (1, 1, 'k2024prz', 2024, 2029);

INSERT INTO "LudzieTypies" ("Id", "Nazwa", "Typ", "Kid", "Aktywny", "Kolor", "Rejestr", "NazwaPosiedzenia",
    "SygnaturaDomyslna", "MiejscePosiedzenia", "NumeracjaPosiedzen", "Posiedzenia", "Widoczny", "Kod",
    "Numeracja1", "Numeracja2", "Numeracja3", "FormatNumeracjiPosiedzen", "TylkoDlaCzlonkow", "Dyskutanci",
    "Gtemp", "Popkid", "ArmId", "OwnerId", "RalreroId")
VALUES
    (1, 'Rada Miejska', 1, 1, true, '#1f4e79', false, 'Sesja Rady Miejskiej', 'RM', 'Sala sesyjna ratusza',
     true, true, true, 'rm', 1, 1, 1, 1, false, true, false, 0, 0, 0, 0),
    (2, 'Komisja Budżetu i Finansów', 2, 1, true, '#7f6000', false, 'Posiedzenie Komisji Budżetu',
     'KB', 'Sala nr 12', true, true, true, 'kb', 1, 1, 1, 1, false, true, false, 0, 0, 0, 0);

INSERT INTO "Ludzies" ("Id", "Typ", "Imie", "Nazwisko", "Email", "Telefon", "Aktywny", "CzasDodania",
    "MandatAktywny", "Pglos", "Sid", "Utemp", "Oldid", "Olduid", "Waga", "Tytul")
VALUES
    (1, 1, 'Anna', 'Administracyjna', 'admin@ralrero.local', '500000001', true, LOCALTIMESTAMP, false, false, 0, false, 0, 0, 1, ''),
    (2, 1, 'Jan', 'Kowalski', 'radny1@ralrero.local', '500000002', true, LOCALTIMESTAMP, true, false, 0, false, 0, 0, 1, ''),
    (3, 1, 'Maria', 'Nowak', 'radny2@ralrero.local', '500000003', true, LOCALTIMESTAMP, true, false, 0, false, 0, 0, 1, ''),
    (4, 1, 'Piotr', 'Wiśniewski', 'radny3@ralrero.local', '500000004', true, LOCALTIMESTAMP, true, true, 0, false, 0, 0, 1, '');

INSERT INTO "LudzieWTypaches" ("Lid", "Tid") VALUES (2, 1), (3, 1), (4, 1), (2, 2), (3, 2);

INSERT INTO uzytkownicy (imie, nazwisko, login, haslo, haslo_new, npass, lpass, pin, pin_nowy, autoryzacja_numer, ip, qrcode, email, email_confirmed, lid, kid, rid,
    sid, aktywny, advocem, autoryzacja_sms, eksport, informator, komisje, komunikator, odbieranie_plikow,
    openvidu_domyslny, pglos, przewodniczacy, sesje, uprawnienia, utemp, wizyty, zarzadzanie,
    zarzadzanie_glosowaniem, zarzadzanie_interpelacjami, zarzadzanie_kontaktami, remind_change_password)
VALUES
    ('Anna', 'Administracyjna', 'admin', '', 'admin1234', '', 'admin1234', '', '1234', '', '', '', 'admin@ralrero.local', true, 1, 1, 1,
     0, true, false, false, true, true, true, true, true, false, false, false, true, true, false, 0, true,
     true, true, true, false),
    ('Jan', 'Kowalski', 'radny1', '', 'radny1234', '', 'radny1234', '', '1111', '', '', '', 'radny1@ralrero.local', true, 2, 1, 1,
     0, true, true, false, false, true, true, true, true, false, false, true, true, false, false, 0, false,
     false, false, false, false),
    ('Maria', 'Nowak', 'radny2', '', 'radny1234', '', 'radny1234', '', '1111', '', '', '', 'radny2@ralrero.local', true, 3, 1, 1,
     0, true, true, false, false, true, true, true, true, false, false, false, true, false, false, 0, false,
     false, false, false, false),
    ('Piotr', 'Wiśniewski', 'radny3', '', 'radny1234', '', 'radny1234', '', '1111', '', '', '', 'radny3@ralrero.local', true, 4, 1, 1,
     0, true, true, false, false, true, true, true, true, false, false, false, true, false, false, 0, false,
     false, false, false, false);

INSERT INTO "Sesjes" ("Id", "Kid", "Aktywny", "Szablon", "Zakonczone", "Czas", "CzasPublikacji", "Godzina",
    "Kod", "Miejsce", "NazwaPos", "Numer", "Publiczna", "Sygnatura", "Uid", "Zalogowani", "CzasDodania", "CzasEdycji")
VALUES (1, 1, true, false, false, date_trunc('day', LOCALTIMESTAMP) + interval '7 days', LOCALTIMESTAMP, '10:00',
    'sesja1kod', 'Sala sesyjna ratusza', 'XII Sesja Rady Miejskiej', 12, true, 'RM.0002.12.2026', 1, false,
    LOCALTIMESTAMP, LOCALTIMESTAMP);

INSERT INTO "SesjeGrupies" ("Sid", "Lid", "Aktywny", "Czas", "Uid") VALUES (1, 1, true, LOCALTIMESTAMP, 1);

INSERT INTO "Punkties" ("Sid", "Pid", "Uid", "Temat", "Kolejnosc", "CzasDodania", "Done", "Zdjeto", "Numer",
    "Ukryty", "ProfilDyskusji")
VALUES
    (1, 0, 1, 'Otwarcie sesji i stwierdzenie quorum', 1, LOCALTIMESTAMP, 0, 0, '1', false, 0),
    (1, 0, 1, 'Przyjęcie porządku obrad', 2, LOCALTIMESTAMP, 0, 0, '2', false, 0),
    (1, 0, 1, 'Podjęcie uchwały w sprawie zmian w budżecie miasta', 3, LOCALTIMESTAMP, 0, 0, '3', false, 0),
    (1, 0, 1, 'Interpelacje i zapytania radnych', 4, LOCALTIMESTAMP, 0, 0, '4', false, 0),
    (1, 0, 1, 'Zamknięcie sesji', 5, LOCALTIMESTAMP, 0, 0, '5', false, 0);

-- Identyfikatory nadane wyżej ręcznie: sekwencje kolumn IDENTITY dalej od największego.
SELECT setval(pg_get_serial_sequence('"RadyMiejskies"', 'Id'), (SELECT max("Id") FROM "RadyMiejskies"));
SELECT setval(pg_get_serial_sequence('"RadaKadencjes"', 'Id'), (SELECT max("Id") FROM "RadaKadencjes"));
SELECT setval(pg_get_serial_sequence('"LudzieTypies"', 'Id'), (SELECT max("Id") FROM "LudzieTypies"));
SELECT setval(pg_get_serial_sequence('"Ludzies"', 'Id'), (SELECT max("Id") FROM "Ludzies"));
SELECT setval(pg_get_serial_sequence('"Sesjes"', 'Id'), (SELECT max("Id") FROM "Sesjes"));

SELECT aktualizuj_hasla_uzytkownikow();

-- Głosowanie w punkcie 3 (uchwała budżetowa) z odpowiedziami; grupa tymczasowa gości. Kredytów SMS
-- nie ma: wysyłka czeka na ich zakup.
INSERT INTO "GlosowaniaTrybies" ("Id", "Nazwa", "Podjeto") VALUES
    (1, 'bez ustalania wyniku', ''),
    (2, 'zwykłą większością głosów', 'podjęto'),
    (3, 'bezwzględną większością głosów', 'podjęto'),
    (4, 'bezwzględną większością ustawowego składu', 'podjęto'),
    (5, 'większością 3/5 głosów', 'podjęto');
INSERT INTO "Glosowania" ("Id", "Pid", "Status", "Uid", "Nazwa", "Imienne", "Jawne", "Kod", "Wniosek", "Wkod", "Gtyp",
    "MaxOdpowiedzi", "Dic", "MinOdpowiedzi", "Kworum", "Genesis", "GenesisData", "CzasDodania", "Tryb", "Pin",
    "SprawdzenieObecnosci", "Kolejnosc", "Ukryte", "Typ", "Zawieszony")
VALUES (1, 3, 1, 1, 'Głosowanie nad uchwałą w sprawie zmian w budżecie miasta', 1, 1, 'glos1kod', 0, '', 1,
    1, false, 1, 0, ''::bytea, '', LOCALTIMESTAMP, 2, '', false, 1, false, 1, false);
INSERT INTO "GlosowaniaOdpowiedzis" ("Gid", "Wybor", "Kod", "Widoczna", "Ile", "Przeciw", "Wstrzymuje", "Waga")
VALUES (1, 'ZA', 'za', true, 0, 0, 0, 0), (1, 'PRZECIW', 'przeciw', true, 0, 0, 0, 0),
       (1, 'WSTRZYMUJĘ SIĘ', 'wstrzymuje', true, 0, 0, 0, 0), (1, 'BRAK GŁOSU', 'brak', true, 0, 0, 0, 0);
SELECT setval(pg_get_serial_sequence('"Glosowania"', 'Id'), (SELECT max("Id") FROM "Glosowania"));

INSERT INTO "LudzieTypies" ("Nazwa", "Typ", "Kid", "Aktywny", "Rejestr", "NumeracjaPosiedzen", "Posiedzenia", "Widoczny",
    "Numeracja1", "Numeracja2", "Numeracja3", "FormatNumeracjiPosiedzen", "TylkoDlaCzlonkow", "Dyskutanci", "Gtemp",
    "Popkid", "ArmId", "OwnerId", "RalreroId")
VALUES ('Goście', 3, 1, true, false, false, false, false, 1, 1, 1, 1, false, true, true, 0, 0, 0, 0);

