-- Stand-in data of the desktop program (006) for a first start (--seed): kinds of interpellations, one
-- interpellation with an answer and two without (the new-items counter shows 2), a task in the schedule
-- of the seeded council session (101) with two responsible people.
INSERT OR IGNORE INTO interpellation_types (id, rid, name) VALUES (1, 1, 'Interpelacja'), (2, 1, 'Zapytanie');
INSERT OR IGNORE INTO interpellations (id, rid, kod, author, type, time, subject, number, public, content, uid) VALUES
    (1, 1, 'a7c3e9f1b2d4', 32, 1, '2026-11-20 10:15:00', 'Oświetlenie ulicy Polnej', '1/2026', 1, 'Proszę o informację, kiedy zostanie naprawione oświetlenie ulicy Polnej.', 22),
    (2, 1, 'c5e8a1d7f3b9', 33, 2, '2026-12-02 08:40:00', 'Remont szkoły nr 2', '2/2026', 0, 'Jaki jest harmonogram remontu Szkoły Podstawowej nr 2?', 21),
    (3, 1, 'e2b6d9a4c8f1', 32, 2, '2026-12-05 15:20:00', 'Dzikie wysypisko', '3/2026', 1, 'Proszę o usunięcie dzikiego wysypiska przy lesie.', 22);
INSERT OR IGNORE INTO interpellation_answers (id, iid, text, uid, time) VALUES
    (1, 1, 'Oświetlenie zostanie naprawione do końca grudnia.', 21, '2026-11-27 12:00:00');
INSERT OR IGNORE INTO tasks (id, tid, status, deadline, title, text, uid) VALUES
    (1, 101, 2, '15.01.2027', 'Przygotować projekt budżetu', 'Projekt budżetu na 2027 rok do zaopiniowania przez komisje.', 21);
INSERT OR IGNORE INTO task_people (task_id, lid) VALUES (1, 31), (1, 33);
