-- Programming database of panel model 24 (sys/24.mdb; pnl.px '--', so named after the model id): tables and
-- columns of gaps/data.md section 2.2. It describes the program image sys/24.prg (pnl.sz = 1024 bytes):
--    0 model id            16 code (3 BCD, sb_03)    19 password (sb_04)   24 IP (sb_05)   28 port, high first (sb_06)
--   64 zone names 8x16    192 group names 4x16      256 zone type, 1 per zone              264 bypassed zones, 1 bit each
--  272 groups of a zone, 1 byte per zone, 1 bit per group                  288 entry delay, 1 per zone
--  304 group exit time, 2 bytes low first           512 menu entry texts 16x16             768 parent entry (255 = free)
--  784 menu message      800 menu action (tbl 2)    816 menu object index
CREATE TABLE struct (id INTEGER PRIMARY KEY, idp INTEGER DEFAULT 0, ord INTEGER DEFAULT 0, txt TEXT COLLATE NOCASE, lng INTEGER DEFAULT 0, lng2 INTEGER DEFAULT 0, obj VARCHAR(255) COLLATE NOCASE, objr VARCHAR(255) COLLATE NOCASE, idh TEXT COLLATE NOCASE, tblcalc INTEGER DEFAULT 0, tblcalc2 INTEGER DEFAULT 0, maxi INTEGER DEFAULT 0, maxir INTEGER DEFAULT 0, sbr INTEGER DEFAULT 0, tblr INTEGER DEFAULT 0, nbr INTEGER DEFAULT 0, offsetr INTEGER DEFAULT 0, indent SMALLINT DEFAULT 0, del SMALLINT DEFAULT 0, adv SMALLINT DEFAULT 0, view2 SMALLINT DEFAULT 0, img VARCHAR(255) COLLATE NOCASE, nb INTEGER DEFAULT 0, mb INTEGER DEFAULT 0, sb INTEGER DEFAULT 0, offset INTEGER DEFAULT 0, offset2 SMALLINT DEFAULT 0, offsetp INTEGER DEFAULT 0, offsetp2 SMALLINT DEFAULT 0, type SMALLINT DEFAULT 0, type2 SMALLINT DEFAULT 0, tbl INTEGER DEFAULT 0, maxl INTEGER DEFAULT 0);
CREATE TABLE tbl (id INTEGER PRIMARY KEY, idp INTEGER DEFAULT 0, lng INTEGER DEFAULT 0, txt TEXT COLLATE NOCASE, grp INTEGER DEFAULT 0, grptxt TEXT COLLATE NOCASE, objrip VARCHAR(255) COLLATE NOCASE, obj VARCHAR(255) COLLATE NOCASE, del SMALLINT DEFAULT 0, map INTEGER DEFAULT 0, rip INTEGER DEFAULT 0, ord INTEGER DEFAULT 0, type SMALLINT DEFAULT 0, maxi INTEGER DEFAULT 0, tblr INTEGER DEFAULT 0, nbr INTEGER DEFAULT 0, sbr INTEGER DEFAULT 0, offsetr INTEGER DEFAULT 0, tblsup INTEGER DEFAULT 0);
CREATE TABLE tblcalc (id INTEGER PRIMARY KEY, idp INTEGER DEFAULT 0, ord INTEGER DEFAULT 0, nb INTEGER DEFAULT 0, sb INTEGER DEFAULT 0, mb INTEGER DEFAULT 0, offset INTEGER DEFAULT 0, offset2 SMALLINT DEFAULT 0, nrip INTEGER DEFAULT 0, offsetrip INTEGER DEFAULT 0, rule SMALLINT, v1 DOUBLE, v2 DOUBLE);
CREATE TABLE structd (idp INTEGER, copia SMALLINT DEFAULT 0, rip SMALLINT DEFAULT 0, nrip INTEGER DEFAULT 0, sb INTEGER DEFAULT 0, offset INTEGER DEFAULT 0, offset2 SMALLINT DEFAULT 0, nb INTEGER DEFAULT 0, mb INTEGER DEFAULT 0, offsetrip INTEGER DEFAULT 0);
CREATE TABLE structR (idp INTEGER, ripid INTEGER, rule SMALLINT DEFAULT 0, ruleval1 VARCHAR(255) COLLATE NOCASE, ripvalue INTEGER DEFAULT 0);

-- trw1 (view2 0): the root and its four branches.
INSERT INTO struct (id, idp, ord, txt, view2) VALUES (1, 0, 1, 'Programmazione', 0);
-- Zones: trw2 (view2 1) shows zones 1..8 named from byte 64; each shows a list (view2 3) of its parameters.
INSERT INTO struct (id, idp, ord, txt, view2) VALUES (10, 1, 1, 'Zone', 0);
INSERT INTO struct (id, idp, ord, txt, view2, maxi, sbr, tblr, nbr, offsetr) VALUES (11, 10, 1, 'Zona', 1, 8, 64, 0, 16, 16);
INSERT INTO struct (id, idp, ord, txt, view2, idh, type, tbl, sb, offset, nb, mb, maxl) VALUES (12, 11, 1, 'Nome', 3, 'refresh:tw2', 1, 0, 64, 16, 16, 255, 16);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, offset, nb, mb) VALUES (13, 11, 2, 'Tipo', 3, 3, 1, 256, 1, 1, 255);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, offset, offset2, nb, mb) VALUES (14, 11, 3, 'Esclusa', 3, 2, 0, 264, 0, 1, 1, -1);
INSERT INTO struct (id, idp, ord, txt, view2, maxi, sbr, tblr, nbr, offsetr, type, tbl, sb, offsetp, nb, mb) VALUES (15, 11, 4, 'Gruppo', 3, 4, 192, 0, 16, 16, 2, 0, 272, 1, 1, -1);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, offset, nb, mb, adv) VALUES (16, 11, 5, 'Ritardo di ingresso (s)', 3, 1, 2, 288, 1, 1, 255, 1);
-- Groups: no trw2 nodes, a table (view2 2) of the four groups.
INSERT INTO struct (id, idp, ord, txt, view2, sbr, tblr, nbr, offsetr) VALUES (20, 1, 2, 'Gruppi', 0, 192, 0, 16, 16);
INSERT INTO struct (id, idp, ord, txt, view2, idh, maxi, type, tbl, sb, offset, nb, mb, maxl) VALUES (21, 20, 1, 'Nome', 2, 'refresh:grd', 4, 1, 0, 192, 16, 16, 255, 16);
INSERT INTO struct (id, idp, ord, txt, view2, maxi, type, tbl, sb, offset, nb, mb) VALUES (22, 20, 2, 'Tempo di uscita (s)', 2, 4, 1, 2, 304, 2, 2, 255);
-- Voice menu: a menu-type tree (idh [menu]). Row 31 describes its 16 entries: text at 512, parent entry byte at
-- 768 (type 0, read as a number); entries 1-4 are the fixed top-level menus.
INSERT INTO struct (id, idp, ord, txt, view2, idh) VALUES (30, 1, 3, 'Menu vocale', 0, '[menu]');
INSERT INTO struct (id, idp, ord, txt, view2, maxi, sbr, tblr, nbr, offsetr, type, tbl, sb, offset, nb, mb) VALUES (31, 30, 1, 'Voce', 1, 16, 512, 0, 16, 16, 0, 0, 768, 1, 1, 255);
INSERT INTO struct (id, idp, ord, txt, view2, idh, type, tbl, sb, offset, nb, mb, maxl) VALUES (32, 31, 1, 'Testo', 3, 'refresh:tw2', 1, 0, 512, 16, 16, 255, 16);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, offset, nb, mb) VALUES (33, 31, 2, 'Messaggio', 3, 1, 2, 784, 1, 1, 255);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, offset, nb, mb) VALUES (34, 31, 3, 'Azione', 3, 4, 2, 800, 1, 1, 255);
INSERT INTO struct (id, idp, ord, txt, view2, type, type2, tbl, sb, offset, nb, mb) VALUES (35, 31, 4, 'Oggetto', 3, 5, 1, 0, 816, 1, 1, 255);
-- Communication: a list on the trw1 node itself.
INSERT INTO struct (id, idp, ord, txt, view2) VALUES (40, 1, 4, 'Comunicazione', 0);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, nb, mb) VALUES (41, 40, 1, 'Codice centrale', 3, 1, 4, 16, 3, 255);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, nb, mb) VALUES (42, 40, 2, 'Indirizzo IP', 3, 1, 12, 24, 4, 255);
INSERT INTO struct (id, idp, ord, txt, view2, type, tbl, sb, nb, mb) VALUES (43, 40, 3, 'Porta TCP', 3, 1, 8, 28, 2, 255);
-- Object families of the interactive panel (fPrg LoadObjectFamily/LoadObjects, NewMW); in no tree.
INSERT INTO struct (id, idp, ord, txt, idh, view2, maxi, tbl, sb, nb, offset, tblcalc2) VALUES (90, -1, 1, '[cdir ZO txt]', '[cdir ZO txt]', 9, 8, 0, 64, 16, 16, 0);
INSERT INTO struct (id, idp, ord, txt, idh, view2, maxi, tbl, sb, nb, offset, tblcalc2) VALUES (91, -1, 2, '[cdir GR txt]', '[cdir GR txt]', 9, 4, 0, 192, 16, 16, 1);

-- Value lists: 1 zone types; 2 objects of a menu action (entries of type 3 give the names of their elements).
INSERT INTO tbl (id, idp, ord, map, txt) VALUES (101, 1, 1, 0, 'Non usata');
INSERT INTO tbl (id, idp, ord, map, txt) VALUES (102, 1, 2, 1, 'Istantanea');
INSERT INTO tbl (id, idp, ord, map, txt) VALUES (103, 1, 3, 2, 'Ritardata');
INSERT INTO tbl (id, idp, ord, map, txt) VALUES (104, 1, 4, 3, '24 ore');
INSERT INTO tbl (id, idp, ord, map, txt) VALUES (201, 2, 1, 0, 'Nessuna');
INSERT INTO tbl (id, idp, ord, map, txt, type, maxi, tblr, nbr, sbr, offsetr) VALUES (202, 2, 2, 1, 'Zona', 3, 8, 0, 16, 64, 16);
INSERT INTO tbl (id, idp, ord, map, txt, type, maxi, tblr, nbr, sbr, offsetr) VALUES (203, 2, 3, 2, 'Gruppo', 3, 4, 0, 16, 192, 16);

-- Rule 1 (struct 91.tblcalc2): true when no zone belongs to group ix, from the zone-group bytes at 272 (8 zones,
-- 1 byte apart). NewMW reads the first three rows as its state, program and alarm blocks.
INSERT INTO tblcalc (id, idp, ord, rule, v1, v2) VALUES (1, 0, 0, 0, 0, 0);
INSERT INTO tblcalc (id, idp, ord, nb, sb, mb, offset, offset2, nrip, offsetrip) VALUES (2, 1, 1, 1, 272, -1, 0, 1, 8, 1);
INSERT INTO tblcalc (id, idp, ord, nb, sb, mb, offset, offset2, nrip, offsetrip) VALUES (3, 1, 2, 1, 272, -1, 0, 1, 8, 1);
INSERT INTO tblcalc (id, idp, ord, nb, sb, mb, offset, offset2, nrip, offsetrip) VALUES (4, 1, 3, 1, 272, -1, 0, 1, 8, 1);

-- Fields of an entry: copia = copied by Copy/Paste, rip = sent/received as a block.
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (11, 0, 1, 64, 16, 0, 16, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (11, 1, 1, 256, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (11, 1, 1, 264, 0, 1, 1, -1);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (11, 1, 1, 272, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (11, 1, 1, 288, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (20, 0, 1, 192, 0, 0, 64, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (20, 0, 1, 304, 0, 0, 8, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (31, 1, 1, 512, 16, 0, 16, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (31, 0, 1, 768, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (31, 1, 1, 784, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (31, 1, 1, 800, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (31, 1, 1, 816, 1, 0, 1, 255);
INSERT INTO structd (idp, copia, rip, sb, offset, offset2, nb, mb) VALUES (40, 0, 1, 16, 0, 0, 16, 255);

-- A zone set to "Non usata" (Tipo = 0) is no longer bypassed.
INSERT INTO structR (idp, ripid, rule, ruleval1, ripvalue) VALUES (13, 14, 0, '0', 0);
