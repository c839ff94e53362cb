-- Menu template (sys/obmenu.mdb, cDB_Menu): mMenu.Menu_CreateDB copies it to archive/menu/<id>_obmenu.mdb, where
-- fPrg keeps the entries of the menu-type tree it shows: entry index, parent entry (0 = top level), text.
CREATE TABLE menu (id INTEGER PRIMARY KEY, idp INTEGER DEFAULT 0, txt TEXT COLLATE NOCASE);
