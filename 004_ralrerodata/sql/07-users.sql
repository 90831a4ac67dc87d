-- Użytkownicy, grupy, ustawienia, wiadomości, interpelacje i rejestry: to, czego te zadania
-- potrzebują poza schematem z modelu.

-- Druga rada z własną kadencją i pulą licencji z rekordu rady (0 + 1, bez wolnej), grupą z rejestrem uchwał
-- oraz jej administrator:
-- login admin2, hasło admin21234, PIN 2222.
INSERT INTO "RadyMiejskies" ("Id", "Nazwa", "Domena", "Klient", "Licencje", "LicencjeAdmin", "Miasto",
    "Sms", "Glosowanie", "Informator", "Interpelacje", "Dyskusja", "Biplo", "Dicentis")
VALUES (2, 'Rada Gminy Małe Przykładowo', 'male-przykladowo.example', 1, 0, 1, 'Małe Przykładowo', 1, 1, 1, 1, 1, 0, false);
INSERT INTO "RadaKadencjes" ("Id", "Rid", "Kod", "RokOd") VALUES (2, 2, 'k2024mpr', 2024);
SELECT setval(pg_get_serial_sequence('"RadyMiejskies"', 'Id'), (SELECT max("Id") FROM "RadyMiejskies"));
SELECT setval(pg_get_serial_sequence('"RadaKadencjes"', 'Id'), (SELECT max("Id") FROM "RadaKadencjes"));

INSERT INTO "LudzieTypies" ("Nazwa", "Typ", "Kid", "Aktywny", "Rejestr", "NumeracjaPosiedzen", "Posiedzenia", "Widoczny",
    "Numeracja1", "Numeracja2", "Numeracja3", "FormatNumeracjiPosiedzen", "TylkoDlaCzlonkow", "Dyskutanci", "Gtemp",
    "Popkid", "ArmId", "OwnerId", "RalreroId")
VALUES ('Rada Gminy', 1, 2, true, true, true, true, true, 1, 1, 1, 1, false, true, false, 0, 0, 0, 0);

INSERT INTO "Ludzies" ("Typ", "Imie", "Nazwisko", "Email", "Telefon", "Aktywny", "CzasDodania",
    "MandatAktywny", "Pglos", "Sid", "Utemp", "Oldid", "Olduid", "Waga", "Tytul")
VALUES (1, 'Ewa', 'Gminna', 'admin2@ralrero.local', '500000005', true, LOCALTIMESTAMP - interval '1 day', false, false, 0, false, 0, 0, 1, '');

INSERT INTO uzytkownicy (imie, nazwisko, login, haslo, haslo_new, npass, lpass, pin, pin_nowy, autoryzacja_numer, ip, qrcode, email, email_confirmed, lid, kid, rid,
    sid, aktywny, advocem, autoryzacja_sms, eksport, informator, komisje, komunikator, odbieranie_plikow,
    openvidu_domyslny, pglos, przewodniczacy, sesje, uprawnienia, utemp, wizyty, zarzadzanie,
    zarzadzanie_glosowaniem, zarzadzanie_interpelacjami, zarzadzanie_kontaktami, remind_change_password)
SELECT 'Ewa', 'Gminna', 'admin2', '', 'admin21234', '', 'admin21234', '', '2222', '', '', '', 'admin2@ralrero.local', true, l."Id", 2, 2,
     0, true, false, false, true, true, true, true, true, false, false, false, true, true, false, 0, true,
     true, true, true, false
  FROM "Ludzies" l WHERE l."Email" = 'admin2@ralrero.local';
INSERT INTO "LudzieWTypaches" ("Lid", "Tid")
SELECT l."Id", t."Id" FROM "Ludzies" l, "LudzieTypies" t WHERE l."Email" = 'admin2@ralrero.local' AND t."Kid" = 2;

SELECT aktualizuj_hasla_uzytkownikow();

-- Mikrofon z kartą NFC administratora drugiej rady (użytkownicy dla integracji).
INSERT INTO "MikrofonyRadies" ("Mikrofon", "Rid", "Pleft", "Ptop", "Kod", "Serial", "Seatid", "Devicename")
VALUES (7, 2, 0, 0, 'm7', 'SN-0007', '7', 'Mikrofon 7');
INSERT INTO "MikrofonyUzytkownicies" ("Mid", "Lid", "Nfc")
SELECT m."Id", l."Id", '04A1B2C3' FROM "MikrofonyRadies" m, "Ludzies" l WHERE m."Rid" = 2 AND l."Email" = 'admin2@ralrero.local';

-- Zadania kont (potwierdzenie adresu e-mail, odzyskanie hasła) i ich stany.
INSERT INTO "UzytkownicyZadaniaTypies" ("Abbr") VALUES ('EMAIL_CHANGED'), ('PASSWORD_RECOVERY');
INSERT INTO "UzytkownicyZadaniaStatusies" ("Abbr") VALUES ('NEW'), ('NOTIFICATION_SENT'), ('COMPLETED'), ('EXPIRED'), ('CANCELLED');

-- Nowe hasło wpisane jawnym tekstem w npass (zmiana własnego hasła, reset hasła) zapisuje się
-- jako skrót od razu, jak robi to aktualizuj_hasla_uzytkownikow() z hasłami, które na nią czekają.
CREATE FUNCTION ralrero_nowe_haslo() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    NEW.salt := coalesce(nullif(NEW.salt, ''), lower(left(gen_random_uuid()::text, 8)));
    NEW.haslo := ralrero_skrot(NEW.salt, NEW.npass);
    NEW.npass := '';
    RETURN NEW;
END
$$;
CREATE TRIGGER uzytkownicy_npass BEFORE INSERT OR UPDATE OF npass ON uzytkownicy
    FOR EACH ROW WHEN (coalesce(NEW.npass, '') <> '') EXECUTE FUNCTION ralrero_nowe_haslo();

-- Rodzaje zgłoszeń błędów.
INSERT INTO "ReportBugTypes" ("Nazwa") VALUES ('Błąd w działaniu'), ('Propozycja zmiany'), ('Pytanie');

-- Każde udane logowanie (zaloguj_new zapisuje jego czas w ostatnie_logowanie) trafia do historii logowań.
CREATE FUNCTION ralrero_zapisz_logowanie() RETURNS trigger
LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO "Logowania" ("Uid", "Czas", "Ip") VALUES (NEW.id, NEW.ostatnie_logowanie, coalesce(NEW.ip, ''));
    RETURN NEW;
END
$$;
CREATE TRIGGER uzytkownicy_logowanie AFTER UPDATE OF ostatnie_logowanie ON uzytkownicy
    FOR EACH ROW WHEN (NEW.ostatnie_logowanie IS DISTINCT FROM OLD.ostatnie_logowanie) EXECUTE FUNCTION ralrero_zapisz_logowanie();

-- Jedna wysłana wiadomość e-mail w dzienniku drugiej rady (Emaile zapisuje wysyłka poczty z kolejki
-- EmailTemp); kredytów SMS rada nie ma.
INSERT INTO "Emailes" ("Lid", "Email", "Uid", "Czas", "Tytul", "Tresc")
SELECT l."Id", l."Email", l."Id", LOCALTIMESTAMP, 'Porządek obrad sesji', 'W załączeniu porządek obrad najbliższej sesji.'
  FROM "Ludzies" l WHERE l."Email" = 'admin2@ralrero.local';

-- Rodzaje interpelacji (NazwaLong w dopełniaczu: „Odpowiedź do interpelacji”).
INSERT INTO "InterpelacjeTypies" ("Nazwa", "NazwaLong") VALUES ('Interpelacja', 'interpelacji'), ('Zapytanie', 'zapytania');
