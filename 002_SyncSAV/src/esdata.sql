-- esdata.db as SyncSAV ships it: the game list, empty, and the date of this edition, an old one
-- so that データベースを更新 brings the update site's list. build.sh makes esdata.db from this file.
CREATE TABLE esgamelist (id INTEGER PRIMARY KEY, gamename TEXT, brandname TEXT);
CREATE TABLE SYSCON (CD INTEGER PRIMARY KEY, ESUpdate TEXT);
INSERT INTO SYSCON (CD, ESUpdate) VALUES (1, '2000/01/01');
