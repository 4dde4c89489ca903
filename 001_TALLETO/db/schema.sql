-- MariaDB schema for the fixed-asset inventory program (001_TALLETO/src) and its scanner
-- service (002_SelfHostedWcf/src). Load it into an empty database, e.g. with startdb.sh.
--
-- Names follow the SQL in the code. Table names are lower-case. tbl_asset and tbl_equipment
-- columns are UPPER-case, because the code compares them case-sensitively, also as values of
-- tbl_asset_config.field and tbl_asset_config.equipmentfield.
-- Ids and foreign keys are signed INT, because both database layers bind only Int32 as numbers.
-- Flags are TINYINT(1): the code uses both "= 1" and "= true", and stores connsap.pc as '1'.
-- Every table the code changes through recordsets or command builders has a primary key.
-- Collation utf8mb4_general_ci pads with spaces, so the 18-character space-padded equipment
-- numbers the service looks up match the trimmed numbers that the SAP import stores.
-- The program connects in MSSQL mode (ANSI_QUOTES, [TEXT]); the code writes " " into number
-- columns, so leave STRICT_* off.

SET NAMES utf8mb4;

-- Assets read from SAP (BAPI_FIXEDASSET_GETLIST), shown in the main grid and sent to scanners.
-- UpdateAssetTableFromDictionary copies each SAP field into the column with the same name:
-- GENERALDATA, INVENTORY (DATE -> XDATE, NOTE -> XNOTE, INCLUDE_IN_LIST), TIMEDEPENDENTDATA
-- (COSTCENTER, ROOM) and, when READDEPRECIATIONAREAVALS is YES, the DEPRECIATIONAREAVALS fields
-- FISC_YEAR, CURRENT_APC, CURRENT_NBV and CURRENCY (SHOWCURRENCY).
-- NumberFields (QUANTITY, INVENTORY_RUN_ID) are the only numeric columns besides ID.
-- The table has no SCANNER_STATUS, INVENTORY_ID or TYPE column: the service adds these keys to
-- the scanner's entry itself and a column of that name would make Hashtable.Add throw.
CREATE TABLE tbl_asset (
  ID               INT          NOT NULL AUTO_INCREMENT,
  ASSET            VARCHAR(12)  NULL,
  SUBNUMBER        VARCHAR(4)   NULL,
  COMPANYCODE      VARCHAR(4)   NULL,
  ASSETCLASS       VARCHAR(8)   NULL DEFAULT '',
  DESCRIPT         VARCHAR(50)  NULL DEFAULT '',
  DESCRIPT2        VARCHAR(50)  NULL DEFAULT '',
  SERIAL_NO        VARCHAR(18)  NULL DEFAULT '',
  INVENT_NO        VARCHAR(25)  NULL DEFAULT '',
  QUANTITY         INT          NULL DEFAULT 0,
  BASE_UOM         VARCHAR(3)   NULL DEFAULT '',
  BASE_UOM_ISO     VARCHAR(3)   NULL DEFAULT '',
  HISTORY          VARCHAR(1)   NULL DEFAULT '',
  MAIN_DESCRIPT    VARCHAR(50)  NULL DEFAULT '',
  ACCT_DETRM       VARCHAR(8)   NULL DEFAULT '',
  COSTCENTER       VARCHAR(20)  NULL DEFAULT '',
  ROOM             VARCHAR(40)  NULL DEFAULT '',
  -- Years up to 1900 mean "no date"; the code reads XDATE with CDate, so it is never NULL.
  XDATE            DATETIME     NOT NULL DEFAULT '1900-01-01 00:00:00',
  XNOTE            VARCHAR(255) NULL DEFAULT '',
  -- SAP flag "X"; new rows from the SAP import get False.
  INCLUDE_IN_LIST  VARCHAR(5)   NULL DEFAULT '',
  TALLETO_STATUS   VARCHAR(10)  NULL DEFAULT '',
  SAPERROR         VARCHAR(255) NULL DEFAULT '',
  -- 0 means "in no inventory run".
  INVENTORY_RUN_ID INT          NULL DEFAULT 0,
  SCANNER_NAME     VARCHAR(50)  NULL DEFAULT '',
  LATITUDE         VARCHAR(30)  NULL DEFAULT '',
  LONGITUDE        VARCHAR(30)  NULL DEFAULT '',
  ALTITUDE         VARCHAR(30)  NULL DEFAULT '',
  FISC_YEAR        VARCHAR(4)   NULL DEFAULT '',
  CURRENT_APC      VARCHAR(30)  NULL DEFAULT '',
  CURRENT_NBV      VARCHAR(30)  NULL DEFAULT '',
  CURRENCY         VARCHAR(5)   NULL DEFAULT '',
  PRIMARY KEY (ID),
  KEY ix_tbl_asset_key (ASSET, SUBNUMBER, COMPANYCODE),
  KEY ix_tbl_asset_run (INVENTORY_RUN_ID),
  KEY ix_tbl_asset_status (TALLETO_STATUS)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Equipment read from SAP (RFC_READ_TABLE on V_EQUI), linked to its asset by ASSET, SUBNUMBER
-- and COMPANYCODE. No ID column; keep the column order (the order of the service's full insert:
-- EQUIPMENT, COMPANYCODE, ASSET, SUBNUMBER, TEXT, XNOTE, XDATE, TALLETO_STATUS, ROOM, ...).
-- All columns except XDATE are text; new rows get " " in the columns SAP does not supply.
-- It must not have asset-only columns (ID, COSTCENTER, QUANTITY, ASSETCLASS, SERIAL_NO, INVENT_NO,
-- BASE_UOM, BASE_UOM_ISO, HISTORY, MAIN_DESCRIPT, ACCT_DETRM, DESCRIPT, DESCRIPT2, SCANNER_STATUS,
-- TYPE, INVENTORY_ID): GetRunEntryEquipment adds those keys itself.
CREATE TABLE tbl_equipment (
  EQUIPMENT      VARCHAR(18)  NOT NULL,
  COMPANYCODE    VARCHAR(4)   NULL,
  ASSET          VARCHAR(12)  NULL,
  SUBNUMBER      VARCHAR(4)   NULL,
  `TEXT`         VARCHAR(40)  NULL DEFAULT '',
  XNOTE          VARCHAR(255) NULL DEFAULT '',
  XDATE          DATETIME     NOT NULL DEFAULT '1900-01-01 00:00:00',
  TALLETO_STATUS VARCHAR(10)  NULL DEFAULT '',
  ROOM           VARCHAR(40)  NULL DEFAULT '',
  LATITUDE       VARCHAR(30)  NULL DEFAULT '',
  LONGITUDE      VARCHAR(30)  NULL DEFAULT '',
  ALTITUDE       VARCHAR(30)  NULL DEFAULT '',
  SCANNER_NAME   VARCHAR(50)  NULL DEFAULT '',
  PRIMARY KEY (EQUIPMENT),
  KEY ix_tbl_equipment_asset (ASSET, SUBNUMBER, COMPANYCODE)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Grid and scanner layout: one row per grid column, in pos order.
-- field: tbl_asset column, or CHECKBOX for the mark column. display: column shown (ID, ASSET,
-- SUBNUMBER and COMPANYCODE are always created, hidden when display is 0). readonly: not editable
-- in the grid and never written from a scanner. displayonscanner: sent by GetDisplayedFields.
-- equipmentfield: tbl_equipment column shown in this grid column on equipment rows (NULL: none).
-- The formConfigList command builder needs the key on pos.
CREATE TABLE tbl_asset_config (
  pos              INT          NOT NULL,
  field            VARCHAR(50)  NOT NULL DEFAULT '',
  display          TINYINT(1)   NOT NULL DEFAULT 0,
  htext            VARCHAR(50)  NULL DEFAULT '',
  fwidth           INT          NOT NULL DEFAULT 100,
  `readonly`       TINYINT(1)   NOT NULL DEFAULT 0,
  displayonscanner TINYINT(1)   NOT NULL DEFAULT 0,
  equipmentfield   VARCHAR(50)  NULL,
  PRIMARY KEY (pos)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Inventory runs built from marked assets and handed to scanners.
CREATE TABLE inventory_run (
  ID                 INT          NOT NULL AUTO_INCREMENT,
  inventory_run_name VARCHAR(100) NOT NULL DEFAULT '',
  `comment`          VARCHAR(255) NOT NULL DEFAULT '',
  finished           TINYINT(1)   NOT NULL DEFAULT 0,
  PRIMARY KEY (ID)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Assets of a run (asset_id = tbl_asset.ID); the scanner reads them in ID order.
CREATE TABLE inventory_run_assets (
  ID               INT NOT NULL AUTO_INCREMENT,
  inventory_run_id INT NOT NULL,
  asset_id         INT NOT NULL,
  PRIMARY KEY (ID),
  KEY ix_inventory_run_assets_run (inventory_run_id),
  KEY ix_inventory_run_assets_asset (asset_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Scanners assigned to a run (scanner_id = scanners.ID).
CREATE TABLE inventory_run_assignment (
  inventory_run_id INT NOT NULL,
  scanner_id       INT NOT NULL,
  KEY ix_inventory_run_assignment_run (inventory_run_id),
  KEY ix_inventory_run_assignment_scanner (scanner_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Mobile scanners (RegisterScanner, FormScanner).
CREATE TABLE scanners (
  ID           INT          NOT NULL AUTO_INCREMENT,
  scanner_name VARCHAR(50)  NOT NULL,
  `comment`    VARCHAR(255) NULL DEFAULT '',
  PRIMARY KEY (ID),
  KEY ix_scanners_name (scanner_name)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Parameters per station: "$$$<user>" first, then "$$TALLETO"; the service also reads the
-- scanner's own station and '*'. xvalue is read into a String, so it is never NULL.
-- The formParameter command builder needs the key on ID.
CREATE TABLE station_parameter (
  ID         INT          NOT NULL AUTO_INCREMENT,
  station    VARCHAR(50)  NOT NULL DEFAULT '',
  xparameter VARCHAR(50)  NOT NULL DEFAULT '',
  xvalue     VARCHAR(255) NOT NULL DEFAULT '',
  PRIMARY KEY (ID),
  KEY ix_station_parameter (station, xparameter)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Connector settings (formt4sconfig); DEBUGLEVEL, when present, must be numeric.
CREATE TABLE t4s_config (
  xkey   VARCHAR(50)  NOT NULL,
  xvalue VARCHAR(255) NULL DEFAULT '',
  rem    VARCHAR(255) NULL DEFAULT '',
  PRIMARY KEY (xkey)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Saved SAP logon; only the first row is used. sappassword is AES-encrypted, with the PC id as
-- key when pc is 1.
CREATE TABLE connsap (
  id                INT          NOT NULL AUTO_INCREMENT,
  client            VARCHAR(3)   NULL,
  applicationserver VARCHAR(50)  NULL,
  destination       VARCHAR(50)  NULL,
  gw                VARCHAR(50)  NULL,
  gws               VARCHAR(50)  NULL,
  groupname         VARCHAR(50)  NULL,
  groupsel          VARCHAR(255) NULL,
  host              VARCHAR(50)  NULL,
  lang              VARCHAR(50)  NULL,
  message           VARCHAR(255) NULL,
  sappassword       VARCHAR(255) NULL,
  rout              VARCHAR(255) NULL,
  sys               VARCHAR(50)  NULL,
  sysid             VARCHAR(50)  NULL,
  sysnum            VARCHAR(2)   NULL,
  suser             VARCHAR(50)  NULL,
  `log`             TINYINT(1)   NULL DEFAULT 0,
  display           VARCHAR(1)   NULL,
  `language`        VARCHAR(2)   NULL,
  pc                TINYINT(1)   NOT NULL DEFAULT 0,
  PRIMARY KEY (id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Program and service log (FormLog shows it, newest first, and deletes by id).
CREATE TABLE tbl_log (
  id         INT          NOT NULL AUTO_INCREMENT,
  sdate      DATETIME     NULL,
  styp       VARCHAR(10)  NULL,
  stext      TEXT         NULL,
  stechnical TEXT         NULL,
  suser      VARCHAR(100) NULL,
  sstation   VARCHAR(100) NULL,
  sobject    VARCHAR(255) NULL,
  sotype     VARCHAR(50)  NULL,
  PRIMARY KEY (id),
  KEY ix_tbl_log_sdate (sdate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Errors written by ReportException(ArgumentException); insert only.
CREATE TABLE logtab (
  sdate DATETIME    NULL,
  styp  VARCHAR(10) NULL,
  stext TEXT        NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Record buffer of the service's ReadData/WriteData; sdatetime is text yyyyMMddHHmmss.
CREATE TABLE t4spbuffer (
  snummer   INT         NOT NULL AUTO_INCREMENT,
  stype     VARCHAR(50) NULL,
  sstatus   VARCHAR(5)  NULL,
  sstring   MEDIUMTEXT  NULL,
  sdatetime VARCHAR(14) NULL,
  sstation  VARCHAR(50) NULL,
  PRIMARY KEY (snummer),
  KEY ix_t4spbuffer_station (sstation)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Trigger action per record type: TABLESYNC or TABLESYNCBUFFER into the database ssystem.
CREATE TABLE t4spburtype (
  stype      VARCHAR(50)  NOT NULL,
  actiontype VARCHAR(50)  NULL,
  ssystem    VARCHAR(255) NULL,
  PRIMARY KEY (stype)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Layout of a record type: sstring is cut into fields of the given length in pos order (or a
-- const value is used) and inserted into table idoc_seg, column seg_field.
CREATE TABLE t4spbustr (
  stype     VARCHAR(50)  NOT NULL,
  pos       INT          NOT NULL,
  idoc_seg  VARCHAR(64)  NULL,
  seg_field VARCHAR(64)  NULL,
  `length`  INT          NULL DEFAULT 0,
  `const`   VARCHAR(255) NULL,
  KEY ix_t4spbustr (stype, pos)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_general_ci;

-- Grid layout. CHECKBOX, ID, ASSET, SUBNUMBER and COMPANYCODE must exist (the fill maps every
-- core column by name); TALLETO_STATUS, ROOM, COSTCENTER, ASSETCLASS, INVENTORY_RUN_ID and
-- SCANNER_NAME must be displayed because the program reads those grid cells. Header texts must
-- be unique. Equipment rows show EQUIPMENT under DESCRIPT and TEXT under DESCRIPT2, the same
-- mapping the scanner service uses. MAIN_DESCRIPT and ACCT_DETRM are read-only so that a scanner
-- that sends them back for an equipment entry does not put them into the tbl_equipment update.
INSERT INTO tbl_asset_config (pos, field, display, htext, fwidth, `readonly`, displayonscanner, equipmentfield) VALUES
  ( 10, 'CHECKBOX',         1, 'Auswahl',                 50, 0, 0, NULL),
  ( 20, 'ID',               0, 'ID',                      50, 1, 0, NULL),
  ( 30, 'ASSET',            1, 'Anlage',                  90, 1, 1, 'ASSET'),
  ( 40, 'SUBNUMBER',        1, 'Unternummer',             60, 1, 1, 'SUBNUMBER'),
  ( 50, 'COMPANYCODE',      1, 'Buchungskreis',           60, 1, 1, 'COMPANYCODE'),
  ( 60, 'DESCRIPT',         1, 'Bezeichnung',            220, 1, 1, 'EQUIPMENT'),
  ( 70, 'DESCRIPT2',        1, 'Bezeichnung 2',          160, 1, 1, 'TEXT'),
  ( 80, 'ASSETCLASS',       1, 'Anlagenklasse',           80, 1, 0, NULL),
  ( 90, 'COSTCENTER',       1, 'Kostenstelle',            80, 0, 1, NULL),
  (100, 'ROOM',             1, 'Raum',                    80, 0, 1, 'ROOM'),
  (110, 'INVENT_NO',        1, 'Inventarnummer',         100, 1, 1, NULL),
  (120, 'SERIAL_NO',        1, 'Seriennummer',           100, 1, 1, NULL),
  (130, 'QUANTITY',         0, 'Menge',                   50, 0, 0, NULL),
  (140, 'BASE_UOM',         0, 'Mengeneinheit',           50, 1, 0, NULL),
  (150, 'BASE_UOM_ISO',     0, 'Mengeneinheit ISO',       50, 1, 0, NULL),
  (160, 'HISTORY',          0, 'Historienführung',        50, 1, 0, NULL),
  (170, 'MAIN_DESCRIPT',    0, 'Bezeichnung Hauptnummer', 200, 1, 0, NULL),
  (180, 'ACCT_DETRM',       0, 'Kontenfindung',           80, 1, 0, NULL),
  (190, 'TALLETO_STATUS',   1, 'Status',                  60, 0, 1, 'TALLETO_STATUS'),
  (200, 'XDATE',            1, 'Inventurdatum',           90, 0, 1, 'XDATE'),
  (210, 'XNOTE',            1, 'Inventurhinweis',        150, 0, 1, 'XNOTE'),
  (220, 'INCLUDE_IN_LIST',  0, 'In Inventurliste',        60, 1, 0, NULL),
  (230, 'SAPERROR',         0, 'SAP-Meldung',            200, 1, 0, NULL),
  (240, 'INVENTORY_RUN_ID', 1, 'Inventurlauf',            70, 1, 0, NULL),
  (250, 'SCANNER_NAME',     1, 'Scanner',                100, 0, 0, 'SCANNER_NAME'),
  (260, 'LATITUDE',         0, 'Breitengrad',             80, 0, 0, 'LATITUDE'),
  (270, 'LONGITUDE',        0, 'Längengrad',              80, 0, 0, 'LONGITUDE'),
  (280, 'ALTITUDE',         0, 'Höhe',                    60, 0, 0, 'ALTITUDE'),
  (290, 'FISC_YEAR',        0, 'Geschäftsjahr',           60, 1, 0, NULL),
  (300, 'CURRENT_APC',      0, 'Anschaffungswert',       100, 1, 0, NULL),
  (310, 'CURRENT_NBV',      0, 'Buchwert',               100, 1, 0, NULL),
  (320, 'CURRENCY',         0, 'Währung',                 50, 1, 0, NULL);
