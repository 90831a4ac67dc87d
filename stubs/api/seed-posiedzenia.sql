-- Stand-in data of the desktop program (006) for a first start (--seed): the board (Zarząd) with one
-- board meeting, a second council session, the agenda of the seeded session and committee meeting, and
-- two questions asked at session 101.
INSERT OR IGNORE INTO groups (gid, rid, kid, type, name, meetings, meeting_name) VALUES
    (5, 1, 7, 3, 'Zarząd', 0, 'Posiedzenie Zarządu');
UPDATE councils SET board_gid = 5 WHERE rid = 1 AND board_gid = 0;

INSERT OR IGNORE INTO sessions (id, code, rid) VALUES (103, 'q2wn6c8r', 1), (104, 'h5zt9b3j', 1);
INSERT OR IGNORE INTO meetings (id, kid, gid, number, date, time, signature) VALUES
    (103, 7, 0, 13, '2027-01-21', '10:00', 'BR.0002.13.2027'),
    (104, 7, 5, 3, '2026-12-16', '09:00', 'ZP.0022.3.2026');

INSERT OR IGNORE INTO agenda_points (pid, session_id, position, number, name) VALUES
    (501, 101, 1, '1', 'Otwarcie sesji i stwierdzenie prawomocności obrad'),
    (502, 101, 2, '2', 'Przyjęcie porządku obrad'),
    (503, 101, 3, '3', 'Uchwała w sprawie budżetu miasta na rok 2027'),
    (504, 101, 4, '4', 'Sprawy bieżące, wolne wnioski'),
    (511, 102, 1, '1', 'Opinia do projektu budżetu na rok 2027');
INSERT OR IGNORE INTO session_questions (id, sid, author, time, text) VALUES
    (1, 101, 'Piotr Wiśniewski', '2026-12-17 10:40:00', 'Ile wyniosą w 2027 roku wydatki na remonty dróg?'),
    (2, 101, 'Anna Zielińska', '2026-12-17 10:45:00', 'Kiedy rozpocznie się budowa nowego przedszkola?');
