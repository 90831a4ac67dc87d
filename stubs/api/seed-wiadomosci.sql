-- Stand-in data of the desktop program's messages (006): a contact with a fax number (the council's
-- legal office) in the council's group, so that a fax has somebody to go to, and one announcement.
INSERT OR IGNORE INTO contacts (lid, rid, first_name, last_name, position, phone, fax, email) VALUES
    (61, 1, 'Kancelaria', 'Prawna', 'Obsługa prawna', '', '221234567', 'kancelaria@przyklad.pl');
INSERT OR IGNORE INTO contact_groups (lid, gid) VALUES (61, 3);
INSERT OR IGNORE INTO announcements (id, rid, uid, time, status, date, title, body) VALUES
    (1, 1, 21, '2026-12-10 09:00:00', 3, '', 'Dyżury radnych w grudniu', 'Dyżury odbywają się w biurze rady.');
INSERT OR IGNORE INTO announcement_groups (announcement_id, gid) VALUES (1, 3);
