-- STAND-IN for the merchandise-management system's database (the host system's real
-- database is not available). Only the tables and columns that the code in src/ reads or
-- writes, with the column names in the case the code uses. MariaDB, utf8mb4.
-- Load with lower_case_table_names=1: the code writes both `Auftrag` and `auftrag`.
--
-- Types follow the code:
--  * date columns are DATE: Get_All_Fields (src/mdlDatabase.vb) turns DATA_TYPE "date" into
--    DATE_FORMAT(col,'%d-%m-%Y'); SELECT * readers get DateTime values.
--  * Gedruckt, Abgeschlossen, Fibu_Forderung, Storniert, Offen are TINYINT(1) 0/1: the filters
--    use IN (1) / IN (0), and `Storniert` = 'false' compares 'false' as the number 0.
--  * Vorgangsnummer is text (compared with '' and IN ('...')).
--  * amounts are DECIMAL; Steuer (order tax mode 1..5) and the key columns are integers.

SET NAMES utf8mb4;

CREATE TABLE mandant (
  Mandant        INT NOT NULL PRIMARY KEY,
  Firma1         VARCHAR(80) NOT NULL DEFAULT '',
  Name           VARCHAR(60) NOT NULL DEFAULT '',
  Vorname        VARCHAR(60) NOT NULL DEFAULT '',
  Strasse        VARCHAR(80) NOT NULL DEFAULT '',
  Plz            VARCHAR(10) NOT NULL DEFAULT '',
  Ort            VARCHAR(60) NOT NULL DEFAULT '',
  Telefon        VARCHAR(30) NOT NULL DEFAULT '',
  Steuernummer   VARCHAR(20) NOT NULL DEFAULT '',
  Bank1          VARCHAR(60) NOT NULL DEFAULT '',
  Bankleitzahl1  VARCHAR(10) NOT NULL DEFAULT '',
  Kontonummer1   VARCHAR(12) NOT NULL DEFAULT '',
  IBAN1          VARCHAR(34) NOT NULL DEFAULT '',
  BIC1           VARCHAR(11) NOT NULL DEFAULT '',
  Bank2          VARCHAR(60) NOT NULL DEFAULT '',
  Bankleitzahl2  VARCHAR(10) NOT NULL DEFAULT '',
  Kontonummer2   VARCHAR(12) NOT NULL DEFAULT '',
  IBAN2          VARCHAR(34) NOT NULL DEFAULT '',
  BIC2           VARCHAR(11) NOT NULL DEFAULT '',
  Zusatz2        TEXT NULL   -- ini-style settings block, copied to myafs.atd
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE auftrag_art (
  Art            INT NOT NULL PRIMARY KEY,
  Bezeichnung    VARCHAR(40) NOT NULL,
  Sort           INT NOT NULL DEFAULT 0
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE geld (
  Zaehler        INT NOT NULL PRIMARY KEY,
  Bezeichnung    VARCHAR(10) NOT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE zahlart (
  Zahlungsart    INT NOT NULL PRIMARY KEY,
  Art            VARCHAR(80) NOT NULL DEFAULT '',
  Skonto1        DECIMAL(5,2) NULL,
  Tage1          INT NULL,
  Skonto2        DECIMAL(5,2) NULL,
  Tage2          INT NULL,
  Tage3          INT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE adressen (
  Adresse           INT NOT NULL PRIMARY KEY,
  Nummer            INT NOT NULL,
  Firma1            VARCHAR(80) NOT NULL DEFAULT '',
  Name              VARCHAR(60) NOT NULL DEFAULT '',
  Vorname           VARCHAR(60) NOT NULL DEFAULT '',
  Strasse           VARCHAR(80) NOT NULL DEFAULT '',
  PLZ               VARCHAR(10) NOT NULL DEFAULT '',
  Ort               VARCHAR(60) NOT NULL DEFAULT '',
  Steuernummer      VARCHAR(20) NOT NULL DEFAULT '',
  FibuKontonummer   VARCHAR(10) NULL,
  Fibusammelkonto   VARCHAR(10) NULL,
  Zahlungskondition INT NULL,
  Steuer            INT NULL,
  Waehrung          INT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE warengruppe (
  Warengruppe    INT NOT NULL PRIMARY KEY,
  Bezeichnung    VARCHAR(60) NOT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Umsatzsteuer is the tax key 1, 2 or 3 (= MwSt_Satz of table mwst, in that order).
CREATE TABLE artikel (
  Artikel        INT NOT NULL PRIMARY KEY,
  Artikelnummer  VARCHAR(20) NOT NULL,
  Bezeichnung    VARCHAR(80) NOT NULL DEFAULT '',
  Umsatzsteuer   INT NOT NULL,
  `Währung`      INT NULL,
  Warengruppe    INT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Before Datum the rate is MwSt, from Datum to the day before NEU_Datum NMwSt, from
-- NEU_Datum on NEU_MWST (src/mdlafs.vb reads the first three rows by MwSt_Satz).
CREATE TABLE mwst (
  MwSt_Satz      INT NOT NULL PRIMARY KEY,
  Datum          DATE NOT NULL,
  NEU_Datum      DATE NOT NULL,
  MwSt           DECIMAL(5,2) NOT NULL,
  NMwSt          DECIMAL(5,2) NOT NULL,
  NEU_MWST       DECIMAL(5,2) NOT NULL
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Steuer: 1 prices gross, 2 net plus VAT, 3 EU tax-free, 4 non-EU tax-free, 5 reverse charge.
CREATE TABLE auftrag (
  Auftrag              INT NOT NULL PRIMARY KEY,
  Mandant              INT NOT NULL,
  Art                  INT NOT NULL,
  Vorgangsnummer       VARCHAR(20) NOT NULL DEFAULT '',
  Vorgangsdatum        DATE NULL,
  Lieferdatum          DATE NULL,
  Buchdatum            DATE NULL,
  Adresse1             INT NULL,
  Zahlungsart          INT NULL,
  `Währung`            INT NULL,
  Steuer               INT NOT NULL DEFAULT 2,
  Porto                DECIMAL(12,2) NOT NULL DEFAULT 0,
  Verpackung           DECIMAL(12,2) NOT NULL DEFAULT 0,
  Versicherung         DECIMAL(12,2) NOT NULL DEFAULT 0,
  Mindermengenzuschlag DECIMAL(12,2) NOT NULL DEFAULT 0,
  Eilzuschlag          DECIMAL(12,2) NOT NULL DEFAULT 0,
  SkontoDatum1         DATE NULL,
  Skonto1              DECIMAL(5,2) NULL,
  Tage1                INT NULL,
  SkontoDatum2         DATE NULL,
  Skonto2              DECIMAL(5,2) NULL,
  Tage2                INT NULL,
  SkontoDatum3         DATE NULL,
  Offen                TINYINT(1) NOT NULL DEFAULT 1,
  Gedruckt             TINYINT(1) NOT NULL DEFAULT 0,
  Abgeschlossen        TINYINT(1) NOT NULL DEFAULT 0,
  Storniert            TINYINT(1) NOT NULL DEFAULT 0,
  Fibu_Forderung       TINYINT(1) NOT NULL DEFAULT 0,
  KEY ix_auftrag_mandant (Mandant, Art)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Art (position kind): 0, 2, 10 and unknown kinds add; 6 and 11 subtract; 7 and 13 are skipped.
-- Artikel, Anzahl, Preis are NULL on pure text lines.
CREATE TABLE positionen (
  Auftrag        INT NOT NULL,
  Pos            INT NOT NULL,
  Art            INT NOT NULL DEFAULT 0,
  Artikel        INT NULL,
  PBezeichnung   VARCHAR(120) NOT NULL DEFAULT '',
  Anzahl         DECIMAL(12,3) NULL,
  Preis          DECIMAL(12,2) NULL,
  PRIMARY KEY (Auftrag, Pos)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;
