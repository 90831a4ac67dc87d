-- Stand-in data of the desktop program (006) for a first start (--seed): attachments of the seeded
-- session's agenda (a link and three files), a file of the minutes and a document of the repository.
INSERT OR IGNORE INTO attachments (zid, pid, typ, name, ext, file_name, url, public, register, uid, added) VALUES
    (901, 501, 2, 'Transmisja sesji', '', '', 'http://przyklad.pl/transmisja', 1, 0, 21, '2026-12-10 09:00:00'),
    (902, 503, 1, 'Projekt uchwały budżetowej', 'pdf', '902.pdf', '', 0, 1, 21, '2026-12-10 09:05:00'),
    (903, 504, 1, 'Wniosek mieszkańców', 'pdf', '903.pdf', '', 0, 0, 21, '2026-12-11 14:30:00'),
    (904, 501, 1, 'Zaproszenie na sesję', 'pdf', '904.pdf', '', 1, 0, 21, '2026-12-03 10:00:00');
INSERT OR IGNORE INTO minutes_files (id, sid, kind, name, code, data, uid, time) VALUES
    (1, 101, 1, 'protokol_sesji_12.pdf', 'a1b2c3d4e5f6', X'255044462D312E340A', 21, '2026-12-18 12:00:00');
INSERT OR IGNORE INTO repository_documents (did, rid, kod, name, file_name, data, uid, time) VALUES
    (1, 1, 'f6e5d4c3b2a1', 'Statut gminy', 'statut.pdf', X'255044462D312E340A', 21, '2026-12-01 08:00:00');
