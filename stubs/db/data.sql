-- STAND-IN data for the merchandise-management system's database: invented sample rows
-- (two Mandanten, a few orders each). Load after schema.sql.
SET NAMES utf8mb4;

-- Zusatz2: ini block that the program copies into myafs.atd (src/mdlafs.vb).
-- EMAILFILENAME is the PDF name template of Generate_FileName (placeholders
-- {Tbl_AuftragArt.Bezeichnung} and {TBL_Auftrag.Vorgangsnummer}, ".pdf" is appended);
-- Versand_MWST (1..3) is the tax slot for Porto/Verpackung/... surcharges.
INSERT INTO mandant VALUES
 (1, 'Bürotechnik Müller GmbH', 'Müller', 'Jürgen', 'Hauptstraße 12', '80331', 'München',
  '089 1234567', 'DE123456789',
  'Stadtsparkasse München', '70150000', '1234567890', 'DE47701500001234567890', 'SSKMDEMMXXX',
  'HypoVereinsbank', '70020270', '15051111', 'DE72700202700015051111', 'HYVEDEMMXXX',
  '[MANDANT]\r\nMANDANTNAME=Bürotechnik Müller GmbH\r\nEMAILFILENAME={Tbl_AuftragArt.Bezeichnung}{TBL_Auftrag.Vorgangsnummer}\r\nVersand_MWST=1\r\n'),
 (2, 'Feinkost Schäfer & Söhne KG', 'Schäfer', 'Anna', 'Königsallee 7', '40212', 'Düsseldorf',
  '0211 765432', 'DE987654321',
  'Deutsche Bank', '60050101', '7400123456', 'DE11600501017400123456', 'SOLADEST600',
  '', '', '', '', '',
  '[MANDANT]\r\nMANDANTNAME=Feinkost Schäfer & Söhne KG\r\nEMAILFILENAME={TBL_Auftrag.Vorgangsnummer}\r\nVersand_MWST=2\r\n');

INSERT INTO auftrag_art VALUES
 (1, 'Angebot', 10), (2, 'Auftragsbestätigung', 20), (3, 'Lieferschein', 30),
 (4, 'Rechnung', 40), (5, 'Gutschrift', 50);

INSERT INTO geld VALUES (1, 'EUR'), (2, 'CHF');

INSERT INTO zahlart VALUES
 (1, 'Überweisung 30 Tage, 10 Tage 2 % Skonto', 2.00, 10, NULL, NULL, 30),
 (2, 'Lastschrift & Vorkasse', 3.00, 7, 1.50, 14, 21);

-- FibuKontonummer -> Fibusammelkonto -> Nummer is the customer account fallback (src/mdlafs.vb).
INSERT INTO adressen VALUES
 (1, 10001, 'Kanzlei Weiß & Partner', 'Weiß', 'Thomas', 'Domstraße 5', '50667', 'Köln',
  'DE811234567', '10001', NULL, 1, 2, 1),
 (2, 10002, 'Gärtnerei Blümel', 'Blümel', 'Grete', 'Am Anger 3', '99084', 'Erfurt',
  '', NULL, '10000', 1, 1, 1),
 (3, 10003, 'Café Zuckerhut OHG', 'Groß', 'Lukas', 'Marktplatz 1', '01067', 'Dresden',
  '', NULL, NULL, 2, 2, 1),
 (4, 10004, '', 'Öztürk', 'Ayşe', 'Mariahilfer Straße 88', '1060', 'Wien',
  'ATU12345678', '10004', NULL, 2, 3, 1);

INSERT INTO warengruppe VALUES
 (1, 'Büromaterial'), (2, 'Lebensmittel'), (3, 'Porto & Gebühren'), (4, 'Bücher'), (5, 'Nachlässe');

-- Umsatzsteuer: 1 = 19 %, 2 = 7 %, 3 = 0 % (see mwst).
INSERT INTO artikel VALUES
 (1, '10001', 'Kugelschreiber blau', 1, 1, 1),
 (2, '10002', 'Aktenordner A4 breit', 1, 1, 1),
 (3, '20001', 'Kaffeebohnen 1 kg', 2, 1, 2),
 (4, '20002', 'Fachbuch Buchführung', 2, 1, 4),
 (5, '30001', 'Briefmarken 0,95 €', 3, 1, 3),
 (6, '40001', 'Treuerabatt', 1, 1, 5),
 (7, '90000', 'Zwischensumme', 1, 1, NULL);

-- Temporary German VAT cut 2020-07-01 .. 2020-12-31: NMwSt in that window.
INSERT INTO mwst VALUES
 (1, '2020-07-01', '2021-01-01', 19.00, 16.00, 19.00),
 (2, '2020-07-01', '2021-01-01',  7.00,  5.00,  7.00),
 (3, '2020-07-01', '2021-01-01',  0.00,  0.00,  0.00);

-- Columns: Auftrag, Mandant, Art, Vorgangsnummer, Vorgangsdatum, Lieferdatum, Buchdatum,
-- Adresse1, Zahlungsart, Währung, Steuer, Porto, Verpackung, Versicherung,
-- Mindermengenzuschlag, Eilzuschlag, SkontoDatum1, Skonto1, Tage1, SkontoDatum2, Skonto2,
-- Tage2, SkontoDatum3, Offen, Gedruckt, Abgeschlossen, Storniert, Fibu_Forderung
INSERT INTO auftrag VALUES
 -- Mandant 1: 1001..1003 pass all four filters; 1004..1008 are each excluded by one rule.
 (1001, 1, 4, '240001', '2024-03-05', '2024-03-04', '2024-03-05', 1, 1, 1, 2, 4.90, 0, 0, 0, 0,
  '2024-03-15', 2.00, 10, NULL, NULL, NULL, '2024-04-04', 0, 1, 1, 0, 0),
 (1002, 1, 4, '240002', '2020-08-14', NULL, NULL, 2, 1, 1, 1, 0, 2.50, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2020-09-13', 1, 1, 1, 0, 0),
 (1003, 1, 5, '240003', '2024-04-02', '2024-04-02', '2024-04-02', 1, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2024-05-02', 0, 1, 1, 0, 0),
 (1004, 1, 4, '240004', '2024-04-10', NULL, NULL, 2, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2024-05-10', 1, 1, 1, 1, 0),   -- storniert
 (1005, 1, 4, '240005', '2024-04-11', NULL, NULL, 1, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2024-05-11', 1, 0, 0, 0, 0),   -- not printed/closed
 (1006, 1, 4, '240006', '2024-02-01', NULL, '2024-02-20', 1, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2024-03-02', 0, 1, 1, 0, 1),  -- already transferred
 (1007, 1, 1, '240007', '2024-04-12', NULL, NULL, 2, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1, 1, 1, 0, 0),          -- Angebot
 (1008, 1, 4, '', '2024-04-15', NULL, NULL, 1, 1, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, NULL, 1, 0, 0, 0, 0),          -- draft, no number
 -- Mandant 2
 (2001, 2, 4, 'RE-2024-0101', '2024-05-10', '2024-05-08', '2024-05-10', 3, 2, 1, 2,
  5.95, 1.00, 0, 0, 10.00, '2024-05-17', 3.00, 7, '2024-05-24', 1.50, 14, '2024-05-31', 0, 1, 1, 0, 0),
 (2002, 2, 4, 'RE-2024-0102', '2024-05-13', '2024-05-13', NULL, 4, 2, 1, 3,
  12.00, 0, 3.50, 0, 0, NULL, NULL, NULL, NULL, NULL, NULL, '2024-06-03', 1, 1, 1, 0, 0),
 (2003, 2, 5, 'GS-2024-0007', '2024-05-20', NULL, NULL, 3, 2, 1, 2, 0, 0, 0, 0, 0,
  NULL, NULL, NULL, NULL, NULL, NULL, '2024-06-10', 1, 1, 1, 0, 0);

-- Columns: Auftrag, Pos, Art, Artikel, PBezeichnung, Anzahl, Preis
INSERT INTO positionen VALUES
 (1001, 1, 0, 1, 'Kugelschreiber blau', 10, 1.50),
 (1001, 2, 0, 3, 'Kaffeebohnen 1 kg', 2, 14.90),
 (1001, 3, 0, 5, 'Briefmarken 0,95 €', 20, 0.95),
 (1001, 4, 7, NULL, 'Lieferung frei Haus – vielen Dank für Ihren Einkauf!', NULL, NULL),
 (1001, 5, 13, 7, 'Zwischensumme', 1, 44.60),
 (1001, 6, 6, 6, 'Treuerabatt 5 %', 1, 2.23),
 (1002, 1, 2, 2, 'Aktenordner A4 breit', 5, 3.57),
 (1002, 2, 10, 4, 'Fachbuch Buchführung', 1, 26.75),
 (1003, 1, 0, 2, 'Aktenordner A4 breit (Rücknahme)', 2, 3.00),
 (1004, 1, 0, 1, 'Kugelschreiber blau', 1, 1.50),
 (1005, 1, 0, 1, 'Kugelschreiber blau', 3, 1.50),
 (1006, 1, 0, 3, 'Kaffeebohnen 1 kg', 1, 14.90),
 (1007, 1, 0, 2, 'Aktenordner A4 breit', 100, 2.90),
 (1008, 1, 0, 1, 'Kugelschreiber blau', 2, 1.50),
 (2001, 1, 0, 3, 'Kaffeebohnen 1 kg', 6, 13.50),
 (2001, 2, 0, 1, 'Kugelschreiber blau', 50, 1.20),
 (2001, 3, 0, 5, 'Briefmarken 0,95 €', 10, 0.95),
 (2001, 4, 11, 6, 'Nachlass Großabnehmer', 1, 5.00),
 (2002, 1, 0, 3, 'Kaffeebohnen 1 kg', 24, 12.80),
 (2002, 2, 0, 4, 'Fachbuch Buchführung', 2, 24.00),
 (2003, 1, 0, 3, 'Kaffeebohnen 1 kg (Gutschrift Bruch)', 1, 13.50);
