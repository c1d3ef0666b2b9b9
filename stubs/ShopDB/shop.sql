/*
  stubs/ShopDB/shop.sql - Stand-in für die Firebird-Datenbank des Online-Shops ("byzo"), mit der
  das Programm über FB_CON_byzo / FB_CON_evretro arbeitet (geöffnet von ASDatenbankOeffnen mit
  den Einstellungen ASFBSQL* der Seite "Datenbankzugriff", frmEinstAllgASFBSQL).
  Firebird 3, Dialekt 3, Zeichensatz NONE, für isql-fb; die Datenbank legt der Aufrufer an
  (siehe scripts/firebird.sh). Enthalten sind nur die Tabellen und Spalten, die src/ liest und
  schreibt, in der Schreibweise von src/ (Namen in Anführungszeichen, also mit Groß-/
  Kleinschreibung), dazu Schlüssel und Generatoren für die Spalten, die das Programm beim
  Einfügen offen lässt. Die Tabelle BRARENO legt das Programm selbst an (frmEinstAllgASFBSQL,
  "testen / verbinden"), sie fehlt hier daher.
  Einzige mitgelieferte Zeile: die Schemaversion in "appsettings", die ASDatenbankOeffnen prüft
  ('Config.DatabaseSchema' als Hauptversion * 100 + Nebenversion, mindestens 1100).
*/

/* Bestellungen */
CREATE TABLE "apOrders" (
  "ID"                         INTEGER NOT NULL PRIMARY KEY,
  "OrderNr"                    VARCHAR(50),
  "OrderTime"                  TIMESTAMP,
  "Email"                      VARCHAR(255),
  "BillingAddressDBID"         INTEGER,
  "ShippingAddressID"          INTEGER,
  "BuyerDbID"                  INTEGER,
  "AppPaid"                    SMALLINT,
  "Approved"                   SMALLINT,
  "AppShipped"                 SMALLINT,
  "Archived"                   SMALLINT,
  "IsCanceled"                 SMALLINT,
  "ShippingTypeUsed"           VARCHAR(35),
  "ShippingCarrierUsed"        VARCHAR(50),
  "AppShippingDate"            TIMESTAMP,
  "AppShippingTrackingNumber"  VARCHAR(200),
  "ts"                         VARCHAR(38)
);
CREATE SEQUENCE GEN_APORDERS_ID;

/* Bestellpositionen */
CREATE TABLE "transactions" (
  "ID"         INTEGER NOT NULL PRIMARY KEY,
  "OrderDBID"  INTEGER,
  "Sku"        VARCHAR(100),
  "ItemTitle"  VARCHAR(255)
);
/* Menge und Preis der Position (Formeln der Vorgangposition) */
ALTER TABLE "transactions" ADD "QuantityPurchased" INTEGER;
ALTER TABLE "transactions" ADD "TransactionPrice" DOUBLE PRECISION;
CREATE INDEX TRANSACTIONS_ORDERDBID ON "transactions" ("OrderDBID");
CREATE SEQUENCE GEN_TRANSACTIONS_ID;

/* Adressen (Rechnungs- und Lieferanschrift der Bestellung) */
CREATE TABLE "address" (
  "ID"            INTEGER NOT NULL PRIMARY KEY,
  "eBayUserDBID"  INTEGER,
  "Name"          VARCHAR(100),
  "Company"       VARCHAR(100),
  "Street1"       VARCHAR(100),
  "PostalCode"    VARCHAR(20),
  "CityName"      VARCHAR(100),
  "Country"       VARCHAR(10)
);
CREATE SEQUENCE GEN_ADDRESS_ID;

/* Käufer */
CREATE TABLE "ebayuser" (
  "ID"                INTEGER NOT NULL PRIMARY KEY,
  "Email"             VARCHAR(255),
  "BankAccountNr"     VARCHAR(50),
  "BankAccountOwner"  VARCHAR(100),
  "IBAN"              VARCHAR(34)
);
CREATE SEQUENCE GEN_EBAYUSER_ID;

/* Artikel (RefCode = Artikelnummer im büro+) */
CREATE TABLE "StockItem" (
  "ID"                       INTEGER NOT NULL PRIMARY KEY,
  "EnvID"                    INTEGER,
  "RefCode"                  VARCHAR(100),
  "LastModified"             TIMESTAMP,
  "Stock"                    INTEGER,
  "StockLastModified"        TIMESTAMP,
  "Condition"                INTEGER,
  "Brand"                    VARCHAR(100),
  "TaxClassDBID"             INTEGER,
  "ManufacturerDBID"         INTEGER,
  "OemManufacturerDBID"      INTEGER,
  "GroupDBID"                INTEGER,
  "Group2DBID"               INTEGER,
  "Group3DBID"               INTEGER,
  "ParentStockItemDBID"      INTEGER,
  "IsVariation"              SMALLINT,
  "VariationName"            VARCHAR(255),
  "VariationSpecs"           BLOB SUB_TYPE TEXT,
  "VariationSpecificsData"   BLOB SUB_TYPE TEXT,
  "VariationSpecificsCount"  INTEGER,
  "VariationsCount"          INTEGER,
  "Pic1RelPath"              VARCHAR(255),
  "PicturesLastModified"     TIMESTAMP
);
CREATE INDEX STOCKITEM_REFCODE ON "StockItem" ("RefCode");
ALTER TABLE "StockItem" ADD "SmartCategoryID" INTEGER; /* Seite Artikel Upload: Knopf zum Kategoriebaum (frmSmartCategory) */
CREATE SEQUENCE GEN_STOCKITEM_ID;

/* Artikeldaten je Marktplatz (SiteID) */
CREATE TABLE "StockItemDetail" (
  "ID"                   INTEGER NOT NULL PRIMARY KEY,
  "EnvID"                INTEGER,
  "StockItemDBID"        INTEGER,
  "SiteID"               INTEGER,
  "CurrencyCode"         VARCHAR(3),
  "CustomItemSpecifics"  BLOB SUB_TYPE TEXT
);
CREATE SEQUENCE GEN_STOCKITEMDETAIL_ID;

/* Bestand je Lager */
CREATE TABLE "StockItemStockMapping" (
  "ID"                 INTEGER NOT NULL PRIMARY KEY,
  "EnvID"              INTEGER,
  "StockItemDBID"      INTEGER,
  "StockLocationDBID"  INTEGER,
  "Stock"              INTEGER,
  "StockReserved"      INTEGER,
  "ConditionID"        INTEGER
);
CREATE SEQUENCE GEN_STOCKITEMSTOCKMAPPING_ID;

/* Bestandsänderungen */
CREATE TABLE "StockItemHistory" (
  "ID"              INTEGER NOT NULL PRIMARY KEY,
  "EnvID"           INTEGER,
  "StockItemDBID"   INTEGER,
  "EntryType"       INTEGER,
  "StockChange"     INTEGER,
  "CostPriceGross"  DOUBLE PRECISION,
  "CostPriceNet"    DOUBLE PRECISION,
  "Date"            TIMESTAMP,
  "Notes"           VARCHAR(1000),
  "Hint"            VARCHAR(255)
);
CREATE SEQUENCE GEN_STOCKITEMHISTORY_ID;

/* Bilder */
CREATE TABLE "apImages" (
  "ApImageId"      INTEGER NOT NULL PRIMARY KEY,
  "RelativePath"   VARCHAR(255),
  "Filename"       VARCHAR(255),
  "Hash"           VARCHAR(100),
  "Width"          INTEGER,
  "Height"         INTEGER,
  "Size"           BIGINT,
  "ParentId"       INTEGER,
  "ImageData"      BLOB SUB_TYPE BINARY,
  "ThumbnailData"  BLOB SUB_TYPE BINARY,
  "Type"           INTEGER,
  "ParentHash"     VARCHAR(100),
  "AutoGenerated"  CHAR(1),
  "Modified"       TIMESTAMP,
  "Comment"        VARCHAR(255),
  "Url"            VARCHAR(255)
);
CREATE INDEX APIMAGES_RELATIVEPATH ON "apImages" ("RelativePath");
CREATE SEQUENCE GEN_APIMAGES_ID;

/* Bilder je Artikel */
CREATE TABLE "StockItemImagesMapping" (
  "ApImageDBID"    INTEGER,
  "StockItemDBID"  INTEGER
);

/* Hersteller */
CREATE TABLE "Manufacturer" (
  "ID"    INTEGER NOT NULL PRIMARY KEY,
  "Name"  VARCHAR(100)
);
CREATE SEQUENCE GEN_MANUFACTURER_ID;

/* Warengruppen */
CREATE TABLE "CommodityGroup" (
  "ID"         INTEGER NOT NULL PRIMARY KEY,
  "EnvID"      INTEGER,
  "Groupname"  VARCHAR(100),
  "Type"       INTEGER
);
CREATE SEQUENCE GEN_COMMODITYGROUP_ID;

/* Steuerklassen */
CREATE TABLE "TaxClasses" (
  "ID"          INTEGER NOT NULL PRIMARY KEY,
  "VatPercent"  DOUBLE PRECISION
);
CREATE SEQUENCE GEN_TAXCLASSES_ID;

/* Lager */
CREATE TABLE "Stock" (
  "ID"    INTEGER NOT NULL PRIMARY KEY,
  "Name"  VARCHAR(100)
);
CREATE SEQUENCE GEN_STOCK_ID;

/* Shopkategorien je Marktplatz */
CREATE TABLE "categories" (
  "SiteID"            INTEGER NOT NULL,
  "CategoryID"        INTEGER NOT NULL,
  "CategoryParentID"  INTEGER,
  "CategoryName"      VARCHAR(255),
  PRIMARY KEY ("SiteID", "CategoryID")
);

/* Einstellungen des Shops (Schlüssel/Wert) */
CREATE TABLE "appsettings" (
  "ID"             INTEGER NOT NULL PRIMARY KEY,
  "EnvironmentID"  INTEGER,
  "DbUserID"       INTEGER,
  "SiteID"         INTEGER,
  "DataKey"        VARCHAR(255),
  "DataValue"      VARCHAR(1000),
  "ts"             VARCHAR(38)
);
CREATE SEQUENCE GEN_APPSETTINGS_ID;

SET TERM ^ ;

CREATE TRIGGER APORDERS_BI FOR "apOrders" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_APORDERS_ID, 1); END^

CREATE TRIGGER TRANSACTIONS_BI FOR "transactions" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_TRANSACTIONS_ID, 1); END^

CREATE TRIGGER ADDRESS_BI FOR "address" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_ADDRESS_ID, 1); END^

CREATE TRIGGER EBAYUSER_BI FOR "ebayuser" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_EBAYUSER_ID, 1); END^

CREATE TRIGGER STOCKITEM_BI FOR "StockItem" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_STOCKITEM_ID, 1); END^

CREATE TRIGGER STOCKITEMDETAIL_BI FOR "StockItemDetail" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_STOCKITEMDETAIL_ID, 1); END^

CREATE TRIGGER STOCKITEMSTOCKMAPPING_BI FOR "StockItemStockMapping" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_STOCKITEMSTOCKMAPPING_ID, 1); END^

CREATE TRIGGER STOCKITEMHISTORY_BI FOR "StockItemHistory" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_STOCKITEMHISTORY_ID, 1); END^

CREATE TRIGGER APIMAGES_BI FOR "apImages" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ApImageId" IS NULL) THEN NEW."ApImageId" = GEN_ID(GEN_APIMAGES_ID, 1); END^

CREATE TRIGGER MANUFACTURER_BI FOR "Manufacturer" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_MANUFACTURER_ID, 1); END^

CREATE TRIGGER COMMODITYGROUP_BI FOR "CommodityGroup" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_COMMODITYGROUP_ID, 1); END^

CREATE TRIGGER TAXCLASSES_BI FOR "TaxClasses" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_TAXCLASSES_ID, 1); END^

CREATE TRIGGER STOCK_BI FOR "Stock" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_STOCK_ID, 1); END^

CREATE TRIGGER APPSETTINGS_BI FOR "appsettings" ACTIVE BEFORE INSERT POSITION 0
AS BEGIN IF (NEW."ID" IS NULL) THEN NEW."ID" = GEN_ID(GEN_APPSETTINGS_ID, 1); END^

SET TERM ; ^

/* Schemaversion, von ASDatenbankOeffnen gelesen: '13.6.2.1' ergibt 1306 (mindestens 1100). */
INSERT INTO "appsettings" ("EnvironmentID", "DbUserID", "SiteID", "DataKey", "DataValue")
  VALUES (-1, -1, -1, 'Config.DatabaseSchema', '13.6.2.1');

COMMIT;
