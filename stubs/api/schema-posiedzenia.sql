-- Stand-in for the classic-ASP API's database: agenda points of sessions and meetings, sign-ups for
-- the discussion, the breaks announced from the desktop program (006_ralrero) and the questions asked.

-- Agenda points (punkty porządku obrad) of a council session or a committee meeting (meetings.id).
CREATE TABLE IF NOT EXISTS agenda_points (
    pid        INTEGER PRIMARY KEY,
    session_id INTEGER NOT NULL REFERENCES meetings(id),
    position   INTEGER NOT NULL DEFAULT 0,
    number     TEXT NOT NULL DEFAULT '',
    name       TEXT NOT NULL
);

-- Whether a user is signed up for the discussion (/v5/dyskutuj.asp toggles it).
CREATE TABLE IF NOT EXISTS discussion_requests (
    uid       INTEGER PRIMARY KEY REFERENCES users(uid),
    signed_up INTEGER NOT NULL DEFAULT 0,
    time      TEXT NOT NULL
);

-- Breaks started and ended from the desktop program (/admin/przerwa.asp): action 'start' or 'koniec'.
CREATE TABLE IF NOT EXISTS breaks (
    id      INTEGER PRIMARY KEY AUTOINCREMENT,
    uid     INTEGER NOT NULL REFERENCES users(uid),
    minutes INTEGER NOT NULL DEFAULT 0,
    action  TEXT NOT NULL,
    time    TEXT NOT NULL
);

-- Questions asked at a session (meetings.id), shown by /v7/pytania.asp.
CREATE TABLE IF NOT EXISTS session_questions (
    id     INTEGER PRIMARY KEY AUTOINCREMENT,
    sid    INTEGER NOT NULL REFERENCES meetings(id),
    author TEXT NOT NULL,
    time   TEXT NOT NULL,
    text   TEXT NOT NULL
);
