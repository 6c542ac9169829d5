-- Tables that the plug-in's SQL reads and writes (SQL Server and SQLite both take this file).
CREATE TABLE T_KOSTEN (
    ID varchar(32) NOT NULL PRIMARY KEY,
    OGROUP varchar(50) NULL,
    UGROUP varchar(50) NULL,
    NAME varchar(100) NULL,
    VERWANTWORTLICHE varchar(100) NULL,
    BESCHREIBUNG varchar(255) NULL,
    BEREICH varchar(32) NULL,
    gültigAb datetime NULL,
    gültigBis datetime NULL
);
CREATE TABLE T_LIEGENSCHAFT (
    LIEGID varchar(6) NOT NULL PRIMARY KEY,
    WIRTSCHAFTSKOERPER varchar(100) NULL
);
CREATE TABLE T_KOSTEN_LIEGENSCHAFT (
    KOSTENID varchar(32) NOT NULL,
    RKVID varchar(6) NULL,
    HID varchar(32) NULL,
    CRUID int NULL,
    CRDAT datetime NULL
);
CREATE TABLE QRR_RAUM (
    RKV_ID varchar(40) NOT NULL PRIMARY KEY,
    FLAECHE float NULL
);
CREATE TABLE QRR_PARKPLATZ (
    RKV_ID varchar(40) NOT NULL PRIMARY KEY,
    FLAECHE float NULL
);
CREATE TABLE T_FM_VERSION (
    ID int NOT NULL PRIMARY KEY,
    BERID int NOT NULL,
    LIEGID varchar(6) NOT NULL,
    VERSION varchar(20) NULL,
    NAME varchar(100) NULL,
    AKTIV int NULL
);
CREATE TABLE T_FM_BELEGKOSTEN (
    RKV_ID varchar(40) NOT NULL,
    KOSTEN_ID varchar(32) NOT NULL,
    VERS_ID int NOT NULL,
    PROZENT float NULL,
    CHDAT datetime NULL
);
CREATE TABLE IXUSER (
    ID int NOT NULL PRIMARY KEY,
    NAME varchar(50) NOT NULL,
    ORGANISATION varchar(50) NULL
);
