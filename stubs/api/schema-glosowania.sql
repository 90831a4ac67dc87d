-- Stand-in for the classic-ASP API's database: votes, polls, ballots, approved resolutions and the
-- attendance list of the desktop program (006_ralrero). Results are counted from the ballots.

-- A vote (kind 1) or a poll (kind 2) on an agenda point. state: 1 ready, 2 running, 3 saved (finished).
-- sid is the session it was run in (set at the start); gkod marks the run, wkod the saved result.
CREATE TABLE IF NOT EXISTS votes (
    gid          INTEGER PRIMARY KEY AUTOINCREMENT,
    pid          INTEGER NOT NULL,
    sid          INTEGER NOT NULL DEFAULT 0,
    kind         INTEGER NOT NULL DEFAULT 1,
    subject      TEXT NOT NULL,
    motion       INTEGER NOT NULL DEFAULT 0,
    open         INTEGER NOT NULL DEFAULT 1,
    named        INTEGER NOT NULL DEFAULT 0,
    groups       TEXT NOT NULL DEFAULT '',
    answers      TEXT NOT NULL DEFAULT '',
    state        INTEGER NOT NULL DEFAULT 1,
    hide_results INTEGER NOT NULL DEFAULT 0,
    gkod         TEXT NOT NULL DEFAULT '',
    wkod         TEXT NOT NULL DEFAULT '',
    started_at   TEXT NOT NULL DEFAULT '',
    called_at    TEXT NOT NULL DEFAULT '',
    ended_at     TEXT NOT NULL DEFAULT ''
);

-- One ballot a user and vote: choice 1 for, 2 against, 3 abstain; in a poll the answer's number (1..n).
CREATE TABLE IF NOT EXISTS ballots (
    gid    INTEGER NOT NULL REFERENCES votes(gid),
    uid    INTEGER NOT NULL REFERENCES users(uid),
    choice INTEGER NOT NULL,
    time   TEXT NOT NULL,
    PRIMARY KEY (gid, uid)
);

-- A resolution (attachment zid) approved under a number of the register lid, or marked not adopted.
CREATE TABLE IF NOT EXISTS resolutions (
    zid         INTEGER PRIMARY KEY,
    lid         INTEGER NOT NULL DEFAULT 0,
    sid         INTEGER NOT NULL DEFAULT 0,
    number      INTEGER NOT NULL DEFAULT 0,
    full_number TEXT NOT NULL DEFAULT '',
    adopted     INTEGER NOT NULL DEFAULT 1,
    uid         INTEGER NOT NULL DEFAULT 0,
    time        TEXT NOT NULL DEFAULT ''
);

-- Attendance list of a session (meetings.id): who of its members is present.
CREATE TABLE IF NOT EXISTS attendance (
    sid     INTEGER NOT NULL,
    lid     INTEGER NOT NULL REFERENCES contacts(lid),
    present INTEGER NOT NULL DEFAULT 0,
    time    TEXT NOT NULL DEFAULT '',
    PRIMARY KEY (sid, lid)
);
