-- Stand-in for the classic-ASP API's database: what the desktop program's (006_ralrero) contact
-- manager keeps beside the core tables of schema-006.sql (contacts, groups, contact_groups, users).

-- Types of contact groups (edycja_grupy).
CREATE TABLE IF NOT EXISTS group_types (
    id   INTEGER PRIMARY KEY,
    name TEXT NOT NULL
);

-- Settings of a group (nowagrupa) that groups has no column for.
CREATE TABLE IF NOT EXISTS group_settings (
    gid            INTEGER PRIMARY KEY REFERENCES groups(gid),
    numbering      INTEGER NOT NULL DEFAULT 0,
    register       INTEGER NOT NULL DEFAULT 0,
    register_name  TEXT NOT NULL DEFAULT '',
    document_name  TEXT NOT NULL DEFAULT '',
    scheme         TEXT NOT NULL DEFAULT '',
    num1           TEXT NOT NULL DEFAULT '2',
    num2           TEXT NOT NULL DEFAULT '3',
    num3           TEXT NOT NULL DEFAULT '4',
    meeting_format TEXT NOT NULL DEFAULT '1',
    guests         INTEGER NOT NULL DEFAULT 0,
    temporary      INTEGER NOT NULL DEFAULT 0
);

-- First and last name of a user account as given in uprawnienia_globalne.
CREATE TABLE IF NOT EXISTS account_names (
    uid        INTEGER PRIMARY KEY REFERENCES users(uid),
    first_name TEXT NOT NULL,
    last_name  TEXT NOT NULL
);

-- A user's PIN.
CREATE TABLE IF NOT EXISTS user_pins (
    uid INTEGER PRIMARY KEY REFERENCES users(uid),
    pin TEXT NOT NULL
);

-- A councillor's public information (Dialog1).
CREATE TABLE IF NOT EXISTS councillor_info (
    lid                  INTEGER PRIMARY KEY REFERENCES contacts(lid),
    duty                 TEXT NOT NULL DEFAULT '',
    district             TEXT NOT NULL DEFAULT '',
    district_description TEXT NOT NULL DEFAULT '',
    email                TEXT NOT NULL DEFAULT '',
    club                 TEXT NOT NULL DEFAULT ''
);
