-- Stand-in data of the desktop program (006) for a first start (--seed): on the agenda of session 101
-- a saved named vote with two ballots, a vote ready to start and a poll.
INSERT OR IGNORE INTO votes (gid, pid, sid, kind, subject, open, named, answers, state, gkod, wkod, started_at, ended_at) VALUES
    (1, 502, 101, 1, 'Przyjęcie porządku obrad', 1, 1, '', 3, 'a1b2c3d4e5f6', 'f6e5d4c3b2a1', '2026-12-17 10:05:00', '2026-12-17 10:07:00'),
    (2, 503, 0, 1, 'Uchwała w sprawie budżetu miasta na rok 2027', 1, 1, '', 1, '', '', '', ''),
    (3, 504, 0, 2, 'Termin następnej sesji', 1, 0, 'styczeń' || char(13) || char(10) || 'luty', 1, '', '', '', '');
INSERT OR IGNORE INTO ballots (gid, uid, choice, time) VALUES
    (1, 21, 1, '2026-12-17 10:06:00'),
    (1, 22, 2, '2026-12-17 10:06:10');
