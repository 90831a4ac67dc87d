-- Stand-in data of the desktop program's (006) contact manager for a first start (--seed): the group
-- types and the public information of the councillor Piotr Wiśniewski.
INSERT OR IGNORE INTO group_types (id, name) VALUES (1, 'Rada'), (2, 'Komisja'), (3, 'Zarząd'), (4, 'Klub radnych'), (5, 'Inna');
INSERT OR IGNORE INTO councillor_info (lid, duty, district, district_description, email, club) VALUES
    (32, 'Poniedziałki 16:00-17:00, pokój 12', '3', 'Osiedle Północ', 'radny.wisniewski@przyklad.pl', 'Klub Radnych Niezależnych');
