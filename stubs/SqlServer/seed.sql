-- The accounting program's tables with two invoices: 04880/18 and its storno 04881/18 (mkod SS).
CREATE TABLE sajat (snev TEXT, csadoszam TEXT, sirsz TEXT, svaros TEXT, scim TEXT);
CREATE TABLE szamla (id INTEGER PRIMARY KEY, csorszam TEXT, mkod TEXT, eredeti TEXT, datum TEXT, teljdat TEXT, fizhat TEXT,
  fizmod TEXT, cdeviza TEXT, narfolyam REAL, nossz REAL, aossz REAL, osszeg REAL, cnev TEXT, cadoszam TEXT, cirsz TEXT, cvaros TEXT, ccim TEXT);
CREATE TABLE afakulcs (id INTEGER PRIMARY KEY, kulcs REAL, megnevezes TEXT);
CREATE TABLE tetel (csorszam TEXT, sorszam INTEGER, megnev TEXT, menny REAL, mee TEXT, egysar REAL, nertek REAL, nafa INTEGER, nafaertek REAL, nfizet REAL);
INSERT INTO sajat VALUES ('Teszt Kft.', '12345678-2-42', '1111', 'Budapest', 'Fő utca 1.');
INSERT INTO afakulcs VALUES (1, 27, '27% ÁFA'), (2, 5, '5% ÁFA');
INSERT INTO szamla VALUES (21, '04880/18', 'SZ', NULL, '2020-01-10', '2020-01-15', '2020-01-25', 'TRANSFER', 'Ft ', 1, 130000, 28500, 158500,
  'Szállító Zrt.', '87654321-2-13', '2000', 'Szentendre', 'Duna sor 5.');
INSERT INTO szamla VALUES (22, '04881/18', 'SS', '04880/18', '2020-01-20', '2020-01-15', '2020-01-25', 'TRANSFER', 'Ft ', 1, -130000, -28500, -158500,
  'Szállító Zrt.', '87654321-2-13', '2000', 'Szentendre', 'Duna sor 5.');
INSERT INTO tetel VALUES ('04880/18', 1, 'Irodaszék', 2, 'db', 50000, 100000, 1, 27000, 127000),
  ('04880/18', 2, 'Szakkönyv', 3, 'db', 10000, 30000, 2, 1500, 31500),
  ('04881/18', 1, 'Irodaszék', -2, 'db', 50000, -100000, 1, -27000, -127000),
  ('04881/18', 2, 'Szakkönyv', -3, 'db', 10000, -30000, 2, -1500, -31500);
