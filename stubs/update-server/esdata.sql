-- The update site's game database: a few games and the date of this edition.
CREATE TABLE esgamelist (id INTEGER PRIMARY KEY, gamename TEXT, brandname TEXT);
CREATE TABLE SYSCON (CD INTEGER PRIMARY KEY, ESUpdate TEXT);
INSERT INTO SYSCON (CD, ESUpdate) VALUES (1, '2026/12/01');
INSERT INTO esgamelist (id, gamename, brandname) VALUES
    (101, '青空の記憶', 'ブランドA'),
    (102, '青空の記憶 ファンディスク', 'ブランドA'),
    (203, '星の降る町', 'スタジオB'),
    (304, '夏の終わりに', 'スタジオB'),
    (405, 'Starlight Station', 'Studio C');
