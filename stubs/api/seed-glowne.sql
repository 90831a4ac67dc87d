-- Stand-in data of the desktop program's (006) main window for a first start (--seed): an account
-- that is not verified yet (weryfikacja below 5), for which the program shows its welcome window
-- (intro) after sign-in: nowy/nowy2024, without a contact and with no rights.
INSERT OR IGNORE INTO users (uid, ukod, login, password, name, rid) VALUES
    (29, 'w5n8c3', 'nowy', 'nowy2024', 'Jan Nowicki', 1);
INSERT OR IGNORE INTO user_rights (uid, email_start, uid_new, weryfikacja) VALUES
    (29, 'jan.nowicki@przyklad.pl', '29', 1);
