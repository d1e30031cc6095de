-- Price database (NB.db3, NB.db3p, empty.db3): the tables and columns that the SQL of DatabaseManager,
-- Estimate, ImportDBs and InsertFromDB names, in the order their column positions are read.
CREATE TABLE Hipergrupes (HiperGrupesKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Grupes (HiperGrupesKodas TEXT, GrupesKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Skyriai (GrupesKodas TEXT, SkyriausKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Poskyriai (SkyriausKodas TEXT, PoskyrioKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Fragmentai (PoskyrioKodas TEXT, FragmentoKodas TEXT, PavadinimoKodas TEXT, EilNr INTEGER);
CREATE TABLE Pavadinimai (PavadinimoKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Ikainiai (FragmentoKodas TEXT, IkainioKodas TEXT, PavadinimoKodas TEXT, MatoVienetuKodas TEXT);
CREATE TABLE Rysiai (IkainioKodas TEXT, ResursoKodas TEXT, Norma REAL);
CREATE TABLE Resursai (ResursoKodas TEXT, Pavadinimas TEXT, MatoVienetuKodas TEXT, Pozymis INTEGER, PoskyrioKodas TEXT, PanaudojimuKiekis INTEGER, KainosKodas TEXT, Koeficientas REAL);
CREATE TABLE ResursuSkyriai (SkyriausKodas TEXT, Pavadinimas TEXT);
CREATE TABLE ResursuPoskyriai (PoskyrioKodas TEXT, SkyriausKodas TEXT, Pavadinimas TEXT);
CREATE TABLE ResursuAprasymas (ResursoKodas TEXT, Aprasymas TEXT);
-- Prices are in litas (Kaina, KainaBeTransporto, and Resursai.Koeficientas where KainosKodas 199999000 prices at 1):
-- the programs divide them by the estimate's rate (EUR 3,4528).
CREATE TABLE Kainos (KainosKodas TEXT, LygioKodas TEXT, Kaina REAL, KainaBeTransporto REAL);
CREATE TABLE KainuLygiai (LygioKodas TEXT, Tekstas TEXT, Pastabos TEXT, Klase TEXT);
CREATE TABLE KainuPavadinimai (KainosKodas TEXT, Pavadinimas TEXT);
CREATE TABLE Logika (FragmentoKodas TEXT, Komanda TEXT, EilNr INTEGER);
CREATE TABLE Salygos (SalygosKodas TEXT, Pavadinimas TEXT);
CREATE TABLE SalyguKoeficientai (SalygosKodas TEXT, NuoIkainio TEXT, IkiIkainio TEXT, Koeficientas TEXT, Reiksme REAL);
CREATE TABLE DarbuSudetis (PoskyrioKodas TEXT, ElementarausDarboKodas TEXT);
CREATE TABLE ElementarusDarbai (ElementarausDarboKodas TEXT, Tekstas TEXT);
CREATE TABLE TDK (Kodas TEXT, Tekstas TEXT);
CREATE TABLE TechnineDalis (PoskyrioKodas TEXT, Tekstas TEXT);
CREATE TABLE Info (Parametras TEXT, Reiksme TEXT, Data DATETIME);
