-- Stand-in data of the desktop program (006) for a first start (--seed): a council with a term,
-- two users (sekretarz/sesja2024 with all rights, radny/radny2024 with a councillor's rights),
-- their contacts, the council's group and a committee, one council session and one committee meeting.
INSERT OR IGNORE INTO councils (rid, name, price_sms, price_fax, price_email, board_gid, version)
VALUES (1, 'Rada Miejska w Przykładowie', 1, 2, 1, 0, '1.0.0.0');
INSERT OR IGNORE INTO terms (kid, rid, code, active) VALUES (7, 1, 'K2024', 1);

INSERT OR IGNORE INTO contacts (lid, rid, first_name, last_name, position, phone, fax, email) VALUES
    (31, 1, 'Maria', 'Nowak', 'Sekretarz', '600100200', '', 'maria.nowak@przyklad.pl'),
    (32, 1, 'Piotr', 'Wiśniewski', 'Radny', '600100300', '', 'piotr.wisniewski@przyklad.pl'),
    (33, 1, 'Anna', 'Zielińska', 'Przewodnicząca Komisji Budżetowej', '600100400', '', 'anna.zielinska@przyklad.pl');
INSERT OR IGNORE INTO groups (gid, rid, kid, type, name, meetings, meeting_name) VALUES
    (3, 1, 7, 1, 'Rada Miejska', 0, 'Sesja'),
    (4, 1, 7, 2, 'Komisja Budżetowa', 1, 'Posiedzenie Komisji Budżetowej');
INSERT OR IGNORE INTO contact_groups (lid, gid) VALUES (31, 3), (32, 3), (33, 3), (32, 4), (33, 4);

INSERT OR IGNORE INTO users (uid, ukod, login, password, name, rid) VALUES
    (21, 'k3j9x2', 'sekretarz', 'sesja2024', 'Maria Nowak', 1),
    (22, 'p7r2m5', 'radny', 'radny2024', 'Piotr Wiśniewski', 1);
INSERT OR IGNORE INTO user_rights (uid, lid, komunikator, komisje, sesje, zarzadzanie, eksport, import, nadawanie_uprawnien, forum,
    glosowanie, dyskusja, sms, informator, biplo, interpelacje, email_start, uid_new, weryfikacja) VALUES
    (21, 31, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 'maria.nowak@przyklad.pl', '21', 5),
    (22, 32, 1, 0, 0, 0, 0, 0, 0, 0, 1, 1, 0, 0, 0, 0, 'piotr.wisniewski@przyklad.pl', '22', 5);

INSERT OR IGNORE INTO sessions (id, code, rid) VALUES (101, 'x4tq8w2z', 1), (102, 'm9vd3k7p', 1);
INSERT OR IGNORE INTO meetings (id, kid, gid, number, date, time, signature) VALUES
    (101, 7, 0, 12, '2026-12-17', '10:00', 'BR.0002.12.2026'),
    (102, 7, 4, 5, '2026-12-15', '12:00', 'KB.0012.5.2026');
INSERT OR IGNORE INTO registers (id, rid, type, name, symbol) VALUES (1, 1, 1, 'Rejestr uchwał', 'U');
INSERT OR IGNORE INTO task_statuses (id, name) VALUES (1, 'Nowe'), (2, 'W trakcie'), (3, 'Zakończone');
