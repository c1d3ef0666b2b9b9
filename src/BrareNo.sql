/*
  BrareNo.sql - Schema der programmeigenen Datenbank BRARENO.FDB (Firebird 3, Dialekt 3,
  Zeichensatz NONE), für isql-fb. Das Programm legt die Datenbank nicht selbst an; es findet sie
  über CommonAppDataFolder\Datenbank\BrareNo.INI ([Database] FBServer, DATABASEALIAS).
  Die Datenbank selbst legt der Aufrufer an (CREATE DATABASE ... DEFAULT CHARACTER SET NONE,
  siehe scripts/firebird.sh), danach läuft dieses Skript in ihr.
  Tabellen, Spalten, Generatoren und Trigger so, wie die SQL-Befehle und DataRow-Zugriffe in src/
  sie benutzen. APPPARAMETER und BPFELDER wie in FBCreateAppParameter und BPFelder_TabelleAnlegen.
*/

/* Programmparameter: eine Zeile je Parameter (PARANAME in Großbuchstaben), der Wert steht in der
   Spalte des Datentyps (FBGetProgrammParameter / FBSetProgrammParameter). */
CREATE TABLE APPPARAMETER (
  ID           BIGINT NOT NULL,
  PARANAME     VARCHAR(255),
  STRINGVALUE  BLOB SUB_TYPE TEXT SEGMENT SIZE 20,
  INTVALUE     INTEGER,
  DBLVALUE     DOUBLE PRECISION,
  BOOLVALUE    SMALLINT,
  LONGVALUE    BIGINT,
  DATEVALUE    TIMESTAMP,
  CHANGETIME   TIMESTAMP,
  PRIMARY KEY (ID)
);
CREATE INDEX APPPARAMETER_PARANAME ON APPPARAMETER (PARANAME);
CREATE SEQUENCE GGEN_ID_ID;

/* Liste der büro+ Felder (BPFelder_Plausibelprüfung, BPGetFieldType_from_BPFelder). */
CREATE TABLE BPFelder (
  ID BIGINT NOT NULL PRIMARY KEY,
  Tabelle VARCHAR(255),
  Feldname VARCHAR(255),
  Feldtyp VARCHAR(255),
  Feldgroesse Integer,
  Feldbeschreibung VARCHAR(255),
  CanAccess SmallInt,
  CHANGETIME TIMESTAMP
);
CREATE INDEX BPFELDER_TABELLE ON BPFELDER (Tabelle);
CREATE INDEX BPFELDER_FELDNAME ON BPFELDER (Feldname);
CREATE INDEX BPFELDER_TAB_FELDNAME ON BPFELDER (Tabelle,Feldname);
CREATE SEQUENCE GBPF_ID;

/* Feldzuweisungen zwischen büro+ und Shop (UPORDOWN 'UP' = Upload in den Shop, 'DOWN' = Download
   ins büro+). Die Schalter FELDNOUPDATE, HTML, HTML_SCHRIFTART, PFLICHT, INAKTIV, GESPERRT und
   HISTORY stehen als Text 'True'/'False', INVISIBLE als 0/1. */
CREATE TABLE FELDZUWEISUNGEN (
  ID                BIGINT NOT NULL PRIMARY KEY,
  FELDNAME          VARCHAR(100),
  FELDTYP           VARCHAR(50),
  FELDBESCHREIBUNG  VARCHAR(1000),
  QUELLTABELLE      VARCHAR(50),
  ZIELTABELLE       VARCHAR(50),
  FELDLAENGE        INTEGER,
  FELDZUWEISUNG     VARCHAR(16000),
  VORGABE           VARCHAR(16000),
  VORGABEBEZ        VARCHAR(1000),
  FELDNOUPDATE      VARCHAR(10),
  HTML              VARCHAR(10),
  HTML_SCHRIFTART   VARCHAR(10),
  PFLICHT           VARCHAR(10),
  UPORDOWN          VARCHAR(10),
  INAKTIV           VARCHAR(10),
  MARKTPLATZ        VARCHAR(20),
  INVISIBLE         SMALLINT DEFAULT 0,
  GESPERRT          VARCHAR(10),
  USEDIDENTIFIERS   VARCHAR(4000),
  PROTOKOLLSTUFE    INTEGER DEFAULT 0,
  HISTORY           VARCHAR(10),
  POSSIBLEVALUES    VARCHAR(255),
  CHANGETIME        TIMESTAMP
);
CREATE INDEX FELDZUWEISUNGEN_FELDNAME ON FELDZUWEISUNGEN (FELDNAME);
CREATE SEQUENCE GFZW_ID;

/* Artikelstand büro+ (ein Satz je Artikelnummer, CHANGE '0', 'N', 'C'). */
CREATE TABLE SYNC_N_ARTIKEL (
  ID         BIGINT NOT NULL PRIMARY KEY,
  ARTNR      VARCHAR(100),
  AUCWEBID   VARCHAR(50),
  AUCWEBKZ   SMALLINT,
  LTZAEND    TIMESTAMP,
  LTZUMSDAT  TIMESTAMP,
  LTZSYNC    TIMESTAMP,
  CHANGE     CHAR(1),
  PRIO       INTEGER
);
CREATE INDEX SYNC_N_ARTIKEL_ARTNR ON SYNC_N_ARTIKEL (ARTNR);
CREATE SEQUENCE GSNA_ID;

/* Artikelstand Shop (ASID = StockItem.ID, ASARTNR = StockItem.RefCode, CHANGE '0', 'D'). */
CREATE TABLE SYNC_A_ARTIKEL (
  ID       BIGINT NOT NULL PRIMARY KEY,
  ASID     BIGINT,
  ASARTNR  VARCHAR(100),
  LTZAEND  TIMESTAMP,
  CHANGE   CHAR(1)
);
CREATE INDEX SYNC_A_ARTIKEL_INDEX01 ON SYNC_A_ARTIKEL (ASARTNR);
CREATE INDEX SYNC_A_ARTIKEL_INDEX02 ON SYNC_A_ARTIKEL (ASID);
CREATE SEQUENCE GEN_SYNC_A_ARTIKEL_ID;

/* Gefundene Adressdubletten: AS_USER = "ebayuser-ID,Rechnungsadress-ID,Lieferadress-ID",
   BPADRNR = Liste der passenden büro+ AdrNr/AnsNr. Breite wie vor Datenbankversion 3:
   Datenbank_auf_updates_pruefen setzt beide auf 500, dann BPADRNR auf 5000. */
CREATE TABLE USER_DUBLETTE (
  AS_USER  VARCHAR(500),
  BPADRNR  VARCHAR(500)
);

SET TERM ^ ;

CREATE TRIGGER TGAPCT_CHANGETIME FOR APPPARAMETER
ACTIVE BEFORE INSERT OR UPDATE POSITION 0
AS BEGIN
  new.changetime = current_timestamp;
END^

CREATE TRIGGER APPPARAMETER_APPPARAMETER_TG FOR APPPARAMETER
ACTIVE BEFORE INSERT POSITION 0
AS BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = GEN_ID(GGEN_ID_ID,1);
END^

CREATE TRIGGER TGBPF_CHANGETIME FOR BPFELDER
ACTIVE BEFORE INSERT OR UPDATE POSITION 0
AS BEGIN
  new.changetime = current_timestamp;
END^

CREATE TRIGGER BPFELDERID_TG FOR BPFELDER
ACTIVE BEFORE INSERT POSITION 0
AS BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = GEN_ID(GBPF_ID,1);
END^

CREATE TRIGGER TGFZW_CHANGETIME FOR FELDZUWEISUNGEN
ACTIVE BEFORE INSERT OR UPDATE POSITION 0
AS BEGIN
  new.changetime = current_timestamp;
END^

CREATE TRIGGER TGFZW_ID FOR FELDZUWEISUNGEN
ACTIVE BEFORE INSERT POSITION 0
AS BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = GEN_ID(GFZW_ID,1);
END^

CREATE TRIGGER TGSNA_ID FOR SYNC_N_ARTIKEL
ACTIVE BEFORE INSERT POSITION 0
AS BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = GEN_ID(GSNA_ID,1);
END^

CREATE TRIGGER SYNC_A_ARTIKEL_BI FOR SYNC_A_ARTIKEL
ACTIVE BEFORE INSERT POSITION 0
AS BEGIN
  IF (NEW.ID IS NULL) THEN NEW.ID = GEN_ID(GEN_SYNC_A_ARTIKEL_ID,1);
END^

SET TERM ; ^

/* Eine neue Datenbank steht auf Version 1: von dort aus führt Datenbank_auf_updates_pruefen
   (mdlBrareNo.9.vb) sie beim ersten Anmelden Schritt für Schritt auf den neuesten Stand. */
INSERT INTO APPPARAMETER (PARANAME, INTVALUE) VALUES ('DBVERSION', 1);

/* Abstand der DBSync-Läufe in Tagen (DBSyncCheck, DBSyncAnzeigen): der nächste DBSync ist am
   letzten DBSYNCDATUM plus so vielen Tagen fällig. */
INSERT INTO APPPARAMETER (PARANAME, DBLVALUE) VALUES ('INTERVALLDBSYNCTAGE', 7);

/* Die festen ASCF_ Zuweisungen des Artikel-Uploads: BGWUP_Artikel liest ihre Formeln, die Seite
   „Artikel Upload“ zeigt sie (dort gibt der Anwender die Formeln ein), Datenbank_auf_updates_pruefen
   setzt ihre Vorgaben. Die übrigen Spalten wie in den Inserts von ASCF_ Zeilen in mdlBrareNo.9.vb;
   Pflicht ist nur der Lagerbestand. */
INSERT INTO FELDZUWEISUNGEN (FELDNAME, FELDTYP, FELDBESCHREIBUNG, FELDLAENGE, PFLICHT, ZIELTABELLE, QUELLTABELLE,
    FELDZUWEISUNG, VORGABE, VORGABEBEZ, FELDNOUPDATE, HTML, HTML_SCHRIFTART, UPORDOWN, INAKTIV, GESPERRT,
    USEDIDENTIFIERS, PROTOKOLLSTUFE, HISTORY, INVISIBLE)
  SELECT TRIM(N), TRIM(T), TRIM(B), L, TRIM(P), 'StockItem', 'ARTIKELUPLOAD',
    '', '', '', 'False', 'False', 'False', 'UP', 'False', 'False', '', 0, 'FALSE', 0
  FROM (
              SELECT 'ASCF_MANUFACTURER' N, 'STRING' T, 'Hersteller (Name)' B, 50 L, 'False' P FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_OEMMANUFACTURER', 'STRING', 'OEM-Hersteller (Name)', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_WARENGRUPPE', 'STRING', 'Warengruppe', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_WARENGRUPPE2', 'STRING', 'Warengruppe 2', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_WARENGRUPPE3', 'STRING', 'Warengruppe 3', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_HAUPTARTIKELNUMMER', 'STRING', 'Artikelnummer des Hauptartikels einer Variante', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_IST_HAUPTARTIKEL', 'BOOLEAN', 'Artikel ist ein Hauptartikel mit Varianten', 1, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_IST_VARIANTENARTIKEL', 'BOOLEAN', 'Artikel ist eine Variante', 1, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG1', 'STRING', 'Variante: Name der Ausprägung 1', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG2', 'STRING', 'Variante: Name der Ausprägung 2', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG3', 'STRING', 'Variante: Name der Ausprägung 3', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG4', 'STRING', 'Variante: Name der Ausprägung 4', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG5', 'STRING', 'Variante: Name der Ausprägung 5', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG6', 'STRING', 'Variante: Name der Ausprägung 6', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG7', 'STRING', 'Variante: Name der Ausprägung 7', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG8', 'STRING', 'Variante: Name der Ausprägung 8', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG9', 'STRING', 'Variante: Name der Ausprägung 9', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_AUSPRAEGUNG10', 'STRING', 'Variante: Name der Ausprägung 10', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE1', 'STRING', 'Variante: Wert der Ausprägung 1', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE2', 'STRING', 'Variante: Wert der Ausprägung 2', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE3', 'STRING', 'Variante: Wert der Ausprägung 3', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE4', 'STRING', 'Variante: Wert der Ausprägung 4', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE5', 'STRING', 'Variante: Wert der Ausprägung 5', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE6', 'STRING', 'Variante: Wert der Ausprägung 6', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE7', 'STRING', 'Variante: Wert der Ausprägung 7', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE8', 'STRING', 'Variante: Wert der Ausprägung 8', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE9', 'STRING', 'Variante: Wert der Ausprägung 9', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_VAR_VARIANTE10', 'STRING', 'Variante: Wert der Ausprägung 10', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD1', 'STRING', 'Bild 1 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD2', 'STRING', 'Bild 2 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD3', 'STRING', 'Bild 3 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD4', 'STRING', 'Bild 4 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD5', 'STRING', 'Bild 5 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD6', 'STRING', 'Bild 6 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD7', 'STRING', 'Bild 7 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD8', 'STRING', 'Bild 8 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD9', 'STRING', 'Bild 9 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD10', 'STRING', 'Bild 10 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD11', 'STRING', 'Bild 11 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_BILD12', 'STRING', 'Bild 12 des Artikels', 50, 'False' FROM RDB$DATABASE
    UNION ALL SELECT 'ASCF_LAGERBESTAND', 'INTEGER', 'Lagerbestand der Artikel aus büro+', 4, 'True' FROM RDB$DATABASE
  );

/* Standardansichten der Seiten der Feldzuweisung („1 Zeile“, „2 Zeilen“) im Format von
   LightGrid_SaveColumnLayoutOrder: eine Zeile je Spalte, getrennt durch CR LF. Alle Seiten zeigen
   dieselben Spalten (Formular_DGVFuellen); Vorgang und Vorgangposition teilen LAYOUT_VORGANG_*. */
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('LAYOUT_ARTIKEL_UPLOAD_VORGABE1', REPLACE('Text:Feldname@@@Width:150@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldtyp@@@Width:70@@@BandVerticalIndex:1@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldbeschreibung@@@Width:180@@@BandVerticalIndex:2@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Zieltabelle@@@Width:80@@@BandVerticalIndex:3@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldlänge@@@Width:60@@@BandVerticalIndex:4@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldzuweisung@@@Width:300@@@BandVerticalIndex:5@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Vorgabe@@@Width:300@@@BandVerticalIndex:6@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:nicht aktualisieren@@@Width:70@@@BandVerticalIndex:7@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:HTML@@@Width:45@@@BandVerticalIndex:8@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:HTML Schriftart@@@Width:70@@@BandVerticalIndex:9@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Pflicht@@@Width:45@@@BandVerticalIndex:10@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:inaktiv@@@Width:45@@@BandVerticalIndex:11@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:geändert@@@Width:110@@@BandVerticalIndex:12@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:ID@@@Width:0@@@BandVerticalIndex:13@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:gesperrt@@@Width:0@@@BandVerticalIndex:14@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:USEDIDENTIFIERS@@@Width:0@@@BandVerticalIndex:15@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:POSSIBLEVALUES@@@Width:0@@@BandVerticalIndex:16@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
', ASCII_CHAR(10), ASCII_CHAR(13) || ASCII_CHAR(10)));
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE) VALUES ('LAYOUT_ARTIKEL_UPLOAD_VORGABE2', REPLACE('Text:Feldname@@@Width:180@@@BandVerticalIndex:0@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldtyp@@@Width:180@@@BandVerticalIndex:0@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldbeschreibung@@@Width:220@@@BandVerticalIndex:1@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Zieltabelle@@@Width:220@@@BandVerticalIndex:1@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldlänge@@@Width:110@@@BandVerticalIndex:3@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Feldzuweisung@@@Width:500@@@BandVerticalIndex:2@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Vorgabe@@@Width:500@@@BandVerticalIndex:2@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:nicht aktualisieren@@@Width:90@@@BandVerticalIndex:4@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:HTML@@@Width:90@@@BandVerticalIndex:4@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:HTML Schriftart@@@Width:90@@@BandVerticalIndex:5@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:Pflicht@@@Width:90@@@BandVerticalIndex:5@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:inaktiv@@@Width:60@@@BandVerticalIndex:6@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:geändert@@@Width:110@@@BandVerticalIndex:3@@@BandHorizontalIndex:1@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:True
Text:ID@@@Width:0@@@BandVerticalIndex:7@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:gesperrt@@@Width:0@@@BandVerticalIndex:8@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:USEDIDENTIFIERS@@@Width:0@@@BandVerticalIndex:9@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
Text:POSSIBLEVALUES@@@Width:0@@@BandVerticalIndex:10@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Ascending@@@BandName:@@@Visible:False
', ASCII_CHAR(10), ASCII_CHAR(13) || ASCII_CHAR(10)));
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE)
  SELECT 'LAYOUT_ADRESSE_DOWNLOAD_VORGABE1', STRINGVALUE FROM APPPARAMETER WHERE PARANAME = 'LAYOUT_ARTIKEL_UPLOAD_VORGABE1';
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE)
  SELECT 'LAYOUT_ADRESSE_DOWNLOAD_VORGABE2', STRINGVALUE FROM APPPARAMETER WHERE PARANAME = 'LAYOUT_ARTIKEL_UPLOAD_VORGABE2';
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE)
  SELECT 'LAYOUT_VORGANG_VORGABE1', STRINGVALUE FROM APPPARAMETER WHERE PARANAME = 'LAYOUT_ARTIKEL_UPLOAD_VORGABE1';
INSERT INTO APPPARAMETER (PARANAME, STRINGVALUE)
  SELECT 'LAYOUT_VORGANG_VORGABE2', STRINGVALUE FROM APPPARAMETER WHERE PARANAME = 'LAYOUT_ARTIKEL_UPLOAD_VORGABE2';

COMMIT;
