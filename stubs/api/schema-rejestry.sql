-- Stand-in for the classic-ASP API's database: interpellations and questions (with their answers and
-- attachments), the settings of acts in the registers of documents (registers) and the task schedules
-- (task statuses: task_statuses) of the desktop program (006_ralrero).

-- Kinds of interpellations (Interpelacja, Zapytanie, ...).
CREATE TABLE IF NOT EXISTS interpellation_types (
    id   INTEGER PRIMARY KEY,
    rid  INTEGER NOT NULL REFERENCES councils(rid),
    name TEXT NOT NULL
);

-- An interpellation of a council; kod is the code the pages and forms pass back with its id.
-- author is a contact (contacts.lid), public 1/0.
CREATE TABLE IF NOT EXISTS interpellations (
    id      INTEGER PRIMARY KEY AUTOINCREMENT,
    rid     INTEGER NOT NULL REFERENCES councils(rid),
    kod     TEXT NOT NULL,
    author  INTEGER NOT NULL DEFAULT 0,
    type    INTEGER NOT NULL DEFAULT 0,
    time    TEXT NOT NULL,
    subject TEXT NOT NULL DEFAULT '',
    number  TEXT NOT NULL DEFAULT '',
    public  INTEGER NOT NULL DEFAULT 0,
    content TEXT NOT NULL,
    uid     INTEGER NOT NULL DEFAULT 0
);

-- An answer to an interpellation: a text, or a file (file_name and data).
CREATE TABLE IF NOT EXISTS interpellation_answers (
    id        INTEGER PRIMARY KEY AUTOINCREMENT,
    iid       INTEGER NOT NULL REFERENCES interpellations(id),
    text      TEXT NOT NULL DEFAULT '',
    file_name TEXT NOT NULL DEFAULT '',
    data      BLOB,
    uid       INTEGER NOT NULL,
    time      TEXT NOT NULL
);

-- Attachments of an interpellation.
CREATE TABLE IF NOT EXISTS interpellation_attachments (
    id        INTEGER PRIMARY KEY AUTOINCREMENT,
    iid       INTEGER NOT NULL REFERENCES interpellations(id),
    file_name TEXT NOT NULL,
    data      BLOB NOT NULL,
    uid       INTEGER NOT NULL,
    time      TEXT NOT NULL
);

-- Settings of an act (an attachment, attachments.zid) in a register (registers.id): number, legal
-- basis, announcement date (when announced = 1), validity period (when period = 1), notes.
-- Dates as the client sends them (its short date).
CREATE TABLE IF NOT EXISTS register_acts (
    zid        INTEGER PRIMARY KEY,
    lid        INTEGER NOT NULL,
    number     TEXT NOT NULL DEFAULT '',
    basis      TEXT NOT NULL DEFAULT '',
    announced  INTEGER NOT NULL DEFAULT 0,
    announce   TEXT NOT NULL DEFAULT '',
    period     INTEGER NOT NULL DEFAULT 0,
    valid_from TEXT NOT NULL DEFAULT '',
    valid_to   TEXT NOT NULL DEFAULT '',
    notes      TEXT NOT NULL DEFAULT '',
    uid        INTEGER NOT NULL DEFAULT 0,
    time       TEXT NOT NULL DEFAULT ''
);

-- A task of a schedule: tid is the meeting (sessions.id) whose schedule holds it; status is a
-- task_statuses.id, deadline as the client sends it (its short date).
CREATE TABLE IF NOT EXISTS tasks (
    id       INTEGER PRIMARY KEY AUTOINCREMENT,
    tid      INTEGER NOT NULL,
    status   INTEGER NOT NULL DEFAULT 0,
    deadline TEXT NOT NULL DEFAULT '',
    title    TEXT NOT NULL,
    text     TEXT NOT NULL DEFAULT '',
    uid      INTEGER NOT NULL DEFAULT 0
);

-- People (contacts.lid) responsible for a task.
CREATE TABLE IF NOT EXISTS task_people (
    task_id INTEGER NOT NULL REFERENCES tasks(id),
    lid     INTEGER NOT NULL REFERENCES contacts(lid),
    PRIMARY KEY (task_id, lid)
);
