-- Stand-in for the classic-ASP API's database: the tables its paths read and write.
CREATE TABLE IF NOT EXISTS users (
    uid      INTEGER PRIMARY KEY,
    ukod     TEXT NOT NULL,
    login    TEXT NOT NULL UNIQUE,
    password TEXT NOT NULL,
    name     TEXT NOT NULL DEFAULT '',
    rid      INTEGER NOT NULL
);

CREATE TABLE IF NOT EXISTS sessions (
    id   INTEGER PRIMARY KEY,
    code TEXT NOT NULL,
    rid  INTEGER NOT NULL
);

-- Recordings sent by 008_Record through /admin/upload_recording.asp.
CREATE TABLE IF NOT EXISTS recordings (
    id         INTEGER PRIMARY KEY AUTOINCREMENT,
    session_id INTEGER NOT NULL,
    uid        INTEGER NOT NULL REFERENCES users(uid),
    time       TEXT NOT NULL,
    file_name  TEXT NOT NULL,
    mp3        BLOB NOT NULL
);
