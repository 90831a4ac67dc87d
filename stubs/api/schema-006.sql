-- Stand-in for the classic-ASP API's database: the tables of the desktop program (006_ralrero)
-- behind sign-in (and its record) and the menus it loads right after (groups, meetings, registers, contacts, credits).

-- Council: name, SMS credits and prices, board group, the desktop program's current version.
CREATE TABLE IF NOT EXISTS councils (
    rid         INTEGER PRIMARY KEY,
    name        TEXT NOT NULL,
    credits     INTEGER NOT NULL DEFAULT 0,
    price_sms   INTEGER NOT NULL DEFAULT 0,
    price_fax   INTEGER NOT NULL DEFAULT 0,
    price_email INTEGER NOT NULL DEFAULT 0,
    board_gid   INTEGER NOT NULL DEFAULT 0,
    version     TEXT NOT NULL DEFAULT ''
);

-- Term of office (kadencja); the active one is sent at sign-in.
CREATE TABLE IF NOT EXISTS terms (
    kid    INTEGER PRIMARY KEY,
    rid    INTEGER NOT NULL REFERENCES councils(rid),
    code   TEXT NOT NULL,
    active INTEGER NOT NULL DEFAULT 0
);

-- Desktop sign-in data and rights of a user (users.uid); a user without a row cannot sign in.
CREATE TABLE IF NOT EXISTS user_rights (
    uid                 INTEGER PRIMARY KEY REFERENCES users(uid),
    lid                 INTEGER REFERENCES contacts(lid),
    komunikator         INTEGER NOT NULL DEFAULT 0,
    komisje             INTEGER NOT NULL DEFAULT 0,
    sesje               INTEGER NOT NULL DEFAULT 0,
    zarzadzanie         INTEGER NOT NULL DEFAULT 0,
    eksport             INTEGER NOT NULL DEFAULT 0,
    import              INTEGER NOT NULL DEFAULT 0,
    nadawanie_uprawnien INTEGER NOT NULL DEFAULT 0,
    forum               INTEGER NOT NULL DEFAULT 0,
    glosowanie          INTEGER NOT NULL DEFAULT 0,
    dyskusja            INTEGER NOT NULL DEFAULT 0,
    sms                 INTEGER NOT NULL DEFAULT 0,
    informator          INTEGER NOT NULL DEFAULT 0,
    biplo               INTEGER NOT NULL DEFAULT 0,
    interpelacje        INTEGER NOT NULL DEFAULT 0,
    email_start         TEXT NOT NULL DEFAULT '',
    awatar              INTEGER NOT NULL DEFAULT 0,
    w_aktywny           INTEGER NOT NULL DEFAULT 0,
    uid_new             TEXT NOT NULL DEFAULT '',
    weryfikacja         INTEGER NOT NULL DEFAULT 0,
    tryb_wyborczy       INTEGER NOT NULL DEFAULT 0,
    zaproszenia         INTEGER NOT NULL DEFAULT 1,
    autoklucz           TEXT NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS contacts (
    lid        INTEGER PRIMARY KEY,
    rid        INTEGER NOT NULL REFERENCES councils(rid),
    first_name TEXT NOT NULL DEFAULT '',
    last_name  TEXT NOT NULL DEFAULT '',
    position   TEXT NOT NULL DEFAULT '',
    phone      TEXT NOT NULL DEFAULT '',
    fax        TEXT NOT NULL DEFAULT '',
    email      TEXT NOT NULL DEFAULT ''
);

-- Contact groups of a term; a group with meetings = 1 is a committee (menu Komisje).
CREATE TABLE IF NOT EXISTS groups (
    gid          INTEGER PRIMARY KEY,
    rid          INTEGER NOT NULL REFERENCES councils(rid),
    kid          INTEGER NOT NULL REFERENCES terms(kid),
    type         INTEGER NOT NULL DEFAULT 0,
    name         TEXT NOT NULL,
    meetings     INTEGER NOT NULL DEFAULT 0,
    meeting_name TEXT NOT NULL DEFAULT 'Posiedzenie'
);

CREATE TABLE IF NOT EXISTS contact_groups (
    lid INTEGER NOT NULL REFERENCES contacts(lid),
    gid INTEGER NOT NULL REFERENCES groups(gid),
    PRIMARY KEY (lid, gid)
);

-- Council sessions (gid 0) and committee meetings of a term; one row per sessions.id.
CREATE TABLE IF NOT EXISTS meetings (
    id        INTEGER PRIMARY KEY REFERENCES sessions(id),
    kid       INTEGER NOT NULL REFERENCES terms(kid),
    gid       INTEGER NOT NULL DEFAULT 0,
    number    INTEGER NOT NULL,
    date      TEXT NOT NULL,
    time      TEXT NOT NULL DEFAULT '',
    signature TEXT NOT NULL DEFAULT '',
    draft     INTEGER NOT NULL DEFAULT 0
);

-- Registers of documents (menu Rejestr).
CREATE TABLE IF NOT EXISTS registers (
    id     INTEGER PRIMARY KEY,
    rid    INTEGER NOT NULL REFERENCES councils(rid),
    type   INTEGER NOT NULL DEFAULT 0,
    name   TEXT NOT NULL,
    symbol TEXT NOT NULL DEFAULT ''
);

-- Statuses of the schedule's tasks.
CREATE TABLE IF NOT EXISTS task_statuses (
    id   INTEGER PRIMARY KEY,
    name TEXT NOT NULL
);

-- Each sign-in at /logowanie.asp (shown by /v7/aktywnosc_uzytkownikow.asp).
CREATE TABLE IF NOT EXISTS sign_ins (
    id   INTEGER PRIMARY KEY AUTOINCREMENT,
    uid  INTEGER NOT NULL REFERENCES users(uid),
    time TEXT NOT NULL
);
