-- Stand-in for the classic-ASP API's database: messages of the desktop program (006_ralrero) - SMS,
-- faxes and e-mails kept as sent (no outside gateway), the fax files, announcements with their
-- recipients, and the chat (who is signed in to it, the messages).

-- A message sent to contacts: kind 'sms', 'fax' or 'email'; recipients = contact ids "12,7";
-- cost = credits charged to the council.
CREATE TABLE IF NOT EXISTS messages (
    id         INTEGER PRIMARY KEY AUTOINCREMENT,
    rid        INTEGER NOT NULL REFERENCES councils(rid),
    uid        INTEGER NOT NULL REFERENCES users(uid),
    kind       TEXT NOT NULL,
    time       TEXT NOT NULL,
    title      TEXT NOT NULL DEFAULT '',
    body       TEXT NOT NULL DEFAULT '',
    pages      INTEGER NOT NULL DEFAULT 0,
    cost       INTEGER NOT NULL DEFAULT 0,
    recipients TEXT NOT NULL DEFAULT '',
    addresses  TEXT NOT NULL DEFAULT ''
);

-- PDF files of a fax (/wyslij_fax_plik.asp).
CREATE TABLE IF NOT EXISTS message_files (
    id         INTEGER PRIMARY KEY AUTOINCREMENT,
    message_id INTEGER NOT NULL REFERENCES messages(id),
    name       TEXT NOT NULL,
    data       BLOB NOT NULL
);

-- Announcements (komunikaty): status 2 inactive, 3 active, 4 important; date shown in the calendar.
CREATE TABLE IF NOT EXISTS announcements (
    id    INTEGER PRIMARY KEY AUTOINCREMENT,
    rid   INTEGER NOT NULL REFERENCES councils(rid),
    uid   INTEGER NOT NULL REFERENCES users(uid),
    time  TEXT NOT NULL,
    status INTEGER NOT NULL DEFAULT 3,
    date  TEXT NOT NULL DEFAULT '',
    title TEXT NOT NULL,
    body  TEXT NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS announcement_groups (
    announcement_id INTEGER NOT NULL REFERENCES announcements(id),
    gid             INTEGER NOT NULL REFERENCES groups(gid),
    PRIMARY KEY (announcement_id, gid)
);

CREATE TABLE IF NOT EXISTS announcement_people (
    announcement_id INTEGER NOT NULL REFERENCES announcements(id),
    lid             INTEGER NOT NULL REFERENCES contacts(lid),
    PRIMARY KEY (announcement_id, lid)
);

-- Users signed in to the chat (menu Komunikator) and the chat messages between users.
CREATE TABLE IF NOT EXISTS chat_presence (
    uid  INTEGER PRIMARY KEY REFERENCES users(uid),
    time TEXT NOT NULL
);

CREATE TABLE IF NOT EXISTS chat_messages (
    id       INTEGER PRIMARY KEY AUTOINCREMENT,
    from_uid INTEGER NOT NULL REFERENCES users(uid),
    to_uid   INTEGER NOT NULL REFERENCES users(uid),
    time     TEXT NOT NULL,
    body     TEXT NOT NULL
);
