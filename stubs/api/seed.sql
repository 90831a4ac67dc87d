-- Stand-in data for a first start (--seed): one council, one user, one session.
INSERT OR IGNORE INTO users (uid, ukod, login, password, name, rid) VALUES (7, 'a8f3k2', 'jan', 'haslo', 'Jan Kowalski', 1);
INSERT OR IGNORE INTO sessions (id, code, rid) VALUES (42, 'asdasdasd', 1);
