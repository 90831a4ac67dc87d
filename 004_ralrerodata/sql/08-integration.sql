-- Integracja (menedżer kamer przez API hosta): dwie rady z własną kadencją, po jednej dla testów
-- ralrero.client (80) i ralrero.cammanager (81), żeby ich zmiany i zdarzenia się nie mieszały.
-- W każdej: pula licencji 1 + 1 na jej dwa konta, administrator z kontem (login integracja<n>, hasło
-- integracja1234), radny (osoba <n>2) przy mównicy, grupa rady z sesją prowadzoną teraz, kamera 127.0.0.<n>
-- z pozycją 3 i nakładką 2 przypisaną radnemu, jego mikrofon 7.
-- Hasło kamery (kamera1234) jest zaszyfrowane kluczem AES_Key_Cam/AES_IV_Cam z appsettings.json hosta.

INSERT INTO "DyskusjaTypies" ("Id", "Nazwa") VALUES (1, 'Dyskusja') ON CONFLICT DO NOTHING;
INSERT INTO "KameraTypies" ("Id", "Manufactur", "Model", "Description") VALUES (80, 'Vissonic', 'VS-PTZ', 'Kamera PTZ ONVIF');

DO $$
DECLARE
    n integer;
BEGIN
    FOREACH n IN ARRAY ARRAY[80, 81] LOOP
        INSERT INTO "RadyMiejskies" ("Id", "Nazwa", "Domena", "Klient", "Licencje", "LicencjeAdmin", "Miasto",
            "Sms", "Glosowanie", "Informator", "Interpelacje", "Dyskusja", "Biplo", "Dicentis")
        VALUES (n, 'Rada Miejska integracji ' || n, '', 1, 1, 1, 'Przykładowo', 1, 1, 1, 1, 1, 0, false);
        INSERT INTO "RadaKadencjes" ("Id", "Rid", "Kod", "RokOd") VALUES (n, n, 'kint' || n, 2024);

        INSERT INTO "Ludzies" ("Id", "Typ", "Imie", "Nazwisko", "Email", "Telefon", "Aktywny", "CzasDodania",
            "MandatAktywny", "Pglos", "Sid", "Utemp", "Oldid", "Olduid", "Waga", "Tytul")
        VALUES
            (n * 10 + 1, 1, 'Ewa', 'Integracyjna', '', '', true, LOCALTIMESTAMP, false, false, 0, false, 0, 0, 1, ''),
            (n * 10 + 2, 1, 'Adam', 'Mówca', '', '', true, LOCALTIMESTAMP, true, false, 0, false, 0, 0, 1, '');

        INSERT INTO uzytkownicy (imie, nazwisko, login, haslo, haslo_new, npass, lpass, pin, pin_nowy, autoryzacja_numer, ip, qrcode, email, email_confirmed, lid, kid, rid,
            sid, aktywny, advocem, autoryzacja_sms, eksport, informator, komisje, komunikator, odbieranie_plikow,
            openvidu_domyslny, pglos, przewodniczacy, sesje, uprawnienia, utemp, wizyty, zarzadzanie,
            zarzadzanie_glosowaniem, zarzadzanie_interpelacjami, zarzadzanie_kontaktami, remind_change_password)
        VALUES
            ('Ewa', 'Integracyjna', 'integracja' || n, '', 'integracja1234', '', '', '', '', '', '', '', '', true, n * 10 + 1, n, n,
             0, true, false, false, true, true, true, true, true, false, false, false, true, true, false, 0, true,
             true, true, true, false),
            ('Adam', 'Mówca', 'mowca' || n, '', 'integracja1234', '', '', '', '', '', '', '', '', true, n * 10 + 2, n, n,
             0, true, true, false, false, true, true, true, true, false, false, false, true, false, false, 0, false,
             false, false, false, false);

        INSERT INTO "Sesjes" ("Id", "Kid", "Aktywny", "Szablon", "Zakonczone", "Czas", "CzasPublikacji", "Godzina",
            "Kod", "Miejsce", "NazwaPos", "Numer", "Publiczna", "Sygnatura", "Uid", "Zalogowani", "CzasDodania", "CzasEdycji")
        VALUES (n, n, true, false, false, date_trunc('day', LOCALTIMESTAMP), LOCALTIMESTAMP, '09:00',
            'sesjaint' || n, 'Sala sesyjna', 'Sesja integracji ' || n, 1, true, 'RM.INT.' || n, 1, false,
            LOCALTIMESTAMP, LOCALTIMESTAMP);
        INSERT INTO "LudzieTypies" ("Id", "Nazwa", "Typ", "Kid", "Aktywny", "Kolor", "Rejestr", "NazwaPosiedzenia",
            "SygnaturaDomyslna", "MiejscePosiedzenia", "NumeracjaPosiedzen", "Posiedzenia", "Widoczny", "Kod",
            "Numeracja1", "Numeracja2", "Numeracja3", "FormatNumeracjiPosiedzen", "TylkoDlaCzlonkow", "Dyskutanci",
            "Gtemp", "Popkid", "ArmId", "OwnerId", "RalreroId")
        VALUES (n, 'Rada Miejska', 1, n, true, '#1f4e79', false, 'Sesja Rady Miejskiej', 'RM', 'Sala sesyjna',
            true, true, true, 'rm' || n, 1, 1, 1, 1, false, true, false, 0, 0, 0, 0);
        INSERT INTO "LudzieWTypaches" ("Lid", "Tid") VALUES (n * 10 + 2, n);
        INSERT INTO "SesjeGrupies" ("Sid", "Lid", "Aktywny", "Czas", "Uid") VALUES (n, n, true, LOCALTIMESTAMP, 1);
        INSERT INTO "AktywneSesjes" ("CadenceId", "CouncilId", "SessionId", "Timestamp") VALUES (n, n, n, LOCALTIMESTAMP);

        INSERT INTO "Kameries" ("Id", "IdType", "IdRada", "AddressIp", "Port", "Username", "Password", "Mediaprofile", "Timeout")
        VALUES (n, 80, n, '127.0.0.' || n, '80', 'admin', 'YErqLnJ3LJ/TXbAaEthFUw==', 'Profile_1', '5000');
        INSERT INTO "KameraPozycjes" ("Id", "CouncilId", "Pozycja", "KameraIp", "Overlay", "Nazwa", "Pleft", "Ptop", "KameryId", "Kod")
        VALUES (n, n, '3', '127.0.0.' || n, 2, 'Mównica', 0, 0, n, 'mown' || n);
        INSERT INTO "KameraPozycjeUzytkownicies" ("PositionId", "PersonId") VALUES (n, n * 10 + 2);

        INSERT INTO "MikrofonyRadies" ("Id", "Mikrofon", "Rid", "Pleft", "Ptop", "Kod", "Serial", "Seatid", "Devicename", "Nfc", "Glosowanie", "Priorytet")
        VALUES (n, 7, n, 0, 0, 'mic7', 'SN7', '7', 'DCN-7', false, true, false);
        INSERT INTO "MikrofonyUzytkownicies" ("Mid", "Lid", "Nfc") VALUES (n, n * 10 + 2, '');
    END LOOP;
END
$$;

SELECT aktualizuj_hasla_uzytkownikow();

-- Identyfikatory nadane wyżej ręcznie: sekwencje kolumn IDENTITY dalej od największego.
SELECT setval(pg_get_serial_sequence('"RadyMiejskies"', 'Id'), (SELECT max("Id") FROM "RadyMiejskies"));
SELECT setval(pg_get_serial_sequence('"RadaKadencjes"', 'Id'), (SELECT max("Id") FROM "RadaKadencjes"));
SELECT setval(pg_get_serial_sequence('"Ludzies"', 'Id'), (SELECT max("Id") FROM "Ludzies"));
SELECT setval(pg_get_serial_sequence('"LudzieTypies"', 'Id'), (SELECT max("Id") FROM "LudzieTypies"));
SELECT setval(pg_get_serial_sequence('"Sesjes"', 'Id'), (SELECT max("Id") FROM "Sesjes"));
SELECT setval(pg_get_serial_sequence('"Kameries"', 'Id'), (SELECT max("Id") FROM "Kameries"));
SELECT setval(pg_get_serial_sequence('"KameraPozycjes"', 'Id'), (SELECT max("Id") FROM "KameraPozycjes"));
SELECT setval(pg_get_serial_sequence('"MikrofonyRadies"', 'Id'), (SELECT max("Id") FROM "MikrofonyRadies"));
SELECT setval(pg_get_serial_sequence('"KameraTypies"', 'Id'), (SELECT max("Id") FROM "KameraTypies"));
SELECT setval(pg_get_serial_sequence('"DyskusjaTypies"', 'Id'), (SELECT max("Id") FROM "DyskusjaTypies"));
