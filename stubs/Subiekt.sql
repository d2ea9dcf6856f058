-- Stand-in for the Subiekt GT database (not Subiekt GT itself): the tables that the program reads,
-- with only the columns it uses, loaded by SerwerSQL into a new database file.
CREATE TABLE tw__Towar (tw_Id INTEGER PRIMARY KEY, tw_Symbol TEXT, tw_Nazwa TEXT, tw_Opis TEXT, tw_Charakter TEXT,
  tw_WWW TEXT, tw_Uwagi TEXT, tw_PodstKodKresk TEXT, tw_DostSymbol TEXT, tw_CzasDostawy INTEGER NOT NULL DEFAULT 0,
  tw_IdGrupa INTEGER, tw_IdVatSp INTEGER, tw_IdVatZak INTEGER, tw_IdProducenta INTEGER, tw_DomyslnaKategoria INTEGER,
  tw_Pole1 TEXT, tw_Pole2 TEXT, tw_Pole3 TEXT, tw_Pole4 TEXT, tw_Pole5 TEXT, tw_Pole6 TEXT, tw_Pole7 TEXT, tw_Pole8 TEXT);
CREATE TABLE tw_Cena (tc_IdTowar INTEGER, tc_CenaNetto1 REAL, tc_CenaNetto2 REAL, tc_CenaNetto3 REAL, tc_CenaNetto4 REAL, tc_CenaNetto5 REAL, tc_CenaNetto6 REAL, tc_CenaNetto7 REAL, tc_CenaNetto8 REAL, tc_CenaNetto9 REAL, tc_CenaNetto10 REAL,
  tc_IdWaluta1 TEXT, tc_IdWaluta2 TEXT, tc_IdWaluta3 TEXT, tc_IdWaluta4 TEXT, tc_IdWaluta5 TEXT, tc_IdWaluta6 TEXT, tc_IdWaluta7 TEXT, tc_IdWaluta8 TEXT, tc_IdWaluta9 TEXT, tc_IdWaluta10 TEXT);
CREATE TABLE tw_Stan (st_TowId INTEGER, st_Stan REAL);
CREATE TABLE tw_Parametr (twp_Nazwa1 TEXT, twp_Nazwa2 TEXT, twp_Nazwa3 TEXT, twp_Nazwa4 TEXT, twp_Nazwa5 TEXT, twp_Nazwa6 TEXT, twp_Nazwa7 TEXT, twp_Nazwa8 TEXT,
  twp_NazwaCeny1 TEXT, twp_NazwaCeny2 TEXT, twp_NazwaCeny3 TEXT, twp_NazwaCeny4 TEXT, twp_NazwaCeny5 TEXT, twp_NazwaCeny6 TEXT, twp_NazwaCeny7 TEXT, twp_NazwaCeny8 TEXT, twp_NazwaCeny9 TEXT, twp_NazwaCeny10 TEXT);
CREATE TABLE sl_GrupaTw (grt_Id INTEGER PRIMARY KEY, grt_Nazwa TEXT);
CREATE TABLE sl_StawkaVAT (vat_Id INTEGER PRIMARY KEY, vat_Stawka REAL);
CREATE TABLE kh__Kontrahent (kh_Id INTEGER PRIMARY KEY);
CREATE TABLE adr__Ewid (adr_IdObiektu INTEGER, adr_TypAdresu INTEGER, adr_Nazwa TEXT);
-- sys.objects of SQL Server: tables are type U, triggers TR.
CREATE VIEW sys_objects AS SELECT name AS object_id, name,
  CASE type WHEN 'table' THEN 'U' WHEN 'trigger' THEN 'TR' WHEN 'view' THEN 'V' ELSE type END AS type FROM sqlite_master;
