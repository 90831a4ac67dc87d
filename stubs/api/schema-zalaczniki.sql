-- Stand-in for the classic-ASP API's database: attachments of agenda points (agenda_points.pid),
-- speeches, the session's attachment folder on the server, the minutes of a meeting and the documents
-- repository of the desktop program (006_ralrero).

-- Attachment of an agenda point. typ: 1 file, 2 link (url), 6 news, 7 note (its text stays with the
-- client as <zid>.rtf). file_name is the file's name in the session's folder (<zid>.<ext>).
CREATE TABLE IF NOT EXISTS attachments (
    zid       INTEGER PRIMARY KEY AUTOINCREMENT,
    pid       INTEGER NOT NULL,
    typ       INTEGER NOT NULL DEFAULT 1,
    name      TEXT NOT NULL,
    ext       TEXT NOT NULL DEFAULT '',
    file_name TEXT NOT NULL DEFAULT '',
    url       TEXT NOT NULL DEFAULT '',
    public    INTEGER NOT NULL DEFAULT 0,
    register  INTEGER NOT NULL DEFAULT 0,
    uid       INTEGER NOT NULL DEFAULT 0,
    added     TEXT NOT NULL
);

-- Speech texts (wypowiedzi) of an agenda point.
CREATE TABLE IF NOT EXISTS speeches (
    id   INTEGER PRIMARY KEY AUTOINCREMENT,
    pid  INTEGER NOT NULL,
    text TEXT NOT NULL,
    uid  INTEGER NOT NULL DEFAULT 0,
    time TEXT NOT NULL
);

-- Agenda points marked finished from the desktop program.
CREATE TABLE IF NOT EXISTS finished_points (
    pid  INTEGER PRIMARY KEY,
    uid  INTEGER NOT NULL,
    time TEXT NOT NULL
);

-- Files of a session's attachment folder on the server; md5 by the client's rule (eksport.MD5CalcFile).
CREATE TABLE IF NOT EXISTS session_files (
    sid  INTEGER NOT NULL REFERENCES sessions(id),
    name TEXT NOT NULL,
    data BLOB NOT NULL,
    md5  TEXT NOT NULL,
    uid  INTEGER NOT NULL,
    time TEXT NOT NULL,
    PRIMARY KEY (sid, name)
);

-- Minutes (kind 1) and their other attachments (kind 2) of a meeting; code is the pk the page passes back.
CREATE TABLE IF NOT EXISTS minutes_files (
    id   INTEGER PRIMARY KEY AUTOINCREMENT,
    sid  INTEGER NOT NULL REFERENCES sessions(id),
    kind INTEGER NOT NULL,
    name TEXT NOT NULL,
    code TEXT NOT NULL,
    data BLOB NOT NULL,
    uid  INTEGER NOT NULL,
    time TEXT NOT NULL
);

-- Documents repository of a council.
CREATE TABLE IF NOT EXISTS repository_documents (
    did       INTEGER PRIMARY KEY AUTOINCREMENT,
    rid       INTEGER NOT NULL REFERENCES councils(rid),
    kod       TEXT NOT NULL,
    name      TEXT NOT NULL,
    file_name TEXT NOT NULL,
    data      BLOB NOT NULL,
    uid       INTEGER NOT NULL,
    time      TEXT NOT NULL
);
