-- dblist.db3: the price databases (Directory & Database is the file the programs open) and the price levels.
CREATE TABLE Databases (Kodas TEXT, Pavadinimas TEXT, Pastabos TEXT, Prioritetas INTEGER, Naudoti INTEGER, RodytiIkainius INTEGER, RodytiResursus INTEGER, Directory TEXT, Database TEXT);
CREATE TABLE KainuLygiai (KainuLygioKodas TEXT, BazesKodas TEXT, Prioritetas INTEGER, Naudoti INTEGER);
