-- The company database's setup table: lastupdate is the date of the last update taken.
CREATE TABLE IF NOT EXISTS adsetup (lastupdate date NULL);
DELETE FROM adsetup;
INSERT INTO adsetup (lastupdate) VALUES ('2026-01-01');
