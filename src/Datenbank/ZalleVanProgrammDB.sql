-- ZalleVan program database: schema of ZalleVanProgrammContext and seed rows.
CREATE TABLE aktuellerdialoginhalt(formularfeld_id INTEGER PRIMARY KEY, formularfeld_name TEXT NOT NULL, formularfeldwert_id INTEGER, formularfeldwert_wert TEXT);
CREATE TABLE fahrerlaubnisklasse(fahrerlaubnisklasse_Id INTEGER PRIMARY KEY AUTOINCREMENT, fahrerlaubnisklasse_bezeichnung TEXT NOT NULL);
CREATE TABLE formularfeld(formularfeld_id INTEGER PRIMARY KEY AUTOINCREMENT, formularfeld_name TEXT NOT NULL, formularfeld_art TEXT, formularfeld_text TEXT, formularfeld_hilfetext TEXT, formularfeld_standardtext TEXT, formularfeld_platzhaltertext TEXT, formularfeld_schriftgroesse REAL, formularfeld_tab INTEGER, formularfeld_tabstop INTEGER, formularfeld_links INTEGER, formularfeld_oben INTEGER, formularfeld_breite INTEGER, formularfeld_hoehe INTEGER);
CREATE TABLE formularfeldwert(formularfeldwert_id INTEGER PRIMARY KEY AUTOINCREMENT, formularfeld_id INTEGER, formularfeldwert_wert TEXT, formularfeldwert_iststandardwert INTEGER);
CREATE TABLE formularfeldzugutachtenart(formularfeldzugutachtenart_id INTEGER PRIMARY KEY AUTOINCREMENT, formularfeld_id INTEGER NOT NULL, gutachtenart_id INTEGER NOT NULL);
CREATE TABLE gutachtenart(gutachtenart_id INTEGER PRIMARY KEY AUTOINCREMENT, gutachtenart_bezeichnung TEXT NOT NULL, gutachtenart_formname TEXT NOT NULL, gutachtenart_paragraph INTEGER NOT NULL, gutachtenart_sortierung INTEGER NOT NULL);
CREATE TABLE logtabelle(logtabelle_id INTEGER PRIMARY KEY AUTOINCREMENT, logtabelle_datumuhrzeit TEXT NOT NULL, logtabelle_sessionid INTEGER, logtabelle_meldungsart TEXT NOT NULL, logtabelle_prozedur TEXT NOT NULL, logtabelle_meldungstext TEXT NOT NULL);
CREATE TABLE programmparameter(programmparameter_id INTEGER PRIMARY KEY AUTOINCREMENT, programmparameter_name TEXT NOT NULL, programmparameter_wert TEXT NOT NULL, programmparameter_kategorie TEXT, programmparameter_dialogbezeichnung TEXT, programmparameter_aenderbar INTEGER, programmparameter_anzeigen INTEGER);
CREATE TABLE pruefungsergebnis(pruefungsergebnis_id INTEGER PRIMARY KEY AUTOINCREMENT, pruefungsergebnis_pruefungsname TEXT NOT NULL, pruefungsergebnis_meldungstext TEXT NOT NULL, pruefungsergebnis_istauffaellig INTEGER);
CREATE TABLE textmarke(textmarke_id INTEGER PRIMARY KEY AUTOINCREMENT, textmarke_name TEXT NOT NULL, textmarke_handler TEXT, textmarke_prio INTEGER, formularfeld_id INTEGER);
CREATE TABLE textmarkeinhalt(textmarkeinhalt_id INTEGER PRIMARY KEY AUTOINCREMENT, textmarke_id INTEGER, formularfeldwert_id INTEGER, formularfeld2_id INTEGER, formularfeldwert2_id INTEGER, textmarkeinhalt_text TEXT, textmarkeinhalt_dateipfad TEXT);
CREATE TABLE versionen(versionen_id INTEGER PRIMARY KEY AUTOINCREMENT, versionen_alt TEXT NOT NULL, versionen_neu TEXT NOT NULL, versionen_updatehandler TEXT NOT NULL);
-- Placeholders of the current dialog: handler 'Wert' inserts the field's own text, 'Inhalt' the textmarkeinhalt row of the field's current value (and of formularfeld2's current value where set).
CREATE VIEW aktuelletextmarke AS
SELECT row_number() OVER (ORDER BY t.textmarke_prio, t.textmarke_id, i.textmarkeinhalt_id) AS aktuelletextmarke_id,
  t.textmarke_id, t.textmarke_name AS aktuelletextmarke_name, i.textmarkeinhalt_dateipfad AS aktuelletextmarke_dateipfad,
  CASE WHEN t.textmarke_handler = 'Wert' THEN a.formularfeldwert_wert ELSE i.textmarkeinhalt_text END AS aktuelletextmarke_einfuegetext,
  coalesce(t.textmarke_prio, 0) AS textmarke_prio
FROM aktuellerdialoginhalt a
JOIN textmarke t ON t.formularfeld_id = a.formularfeld_id
LEFT JOIN textmarkeinhalt i ON i.textmarke_id = t.textmarke_id AND i.formularfeldwert_id = a.formularfeldwert_id
  AND (i.formularfeld2_id IS NULL OR EXISTS (SELECT 1 FROM aktuellerdialoginhalt a2 WHERE a2.formularfeld_id = i.formularfeld2_id AND a2.formularfeldwert_id = i.formularfeldwert2_id));
-- Seed
INSERT INTO gutachtenart(gutachtenart_bezeichnung, gutachtenart_formname, gutachtenart_paragraph, gutachtenart_sortierung) VALUES
('§11','frmParagraph11',11,1),('§13','frmParagraph13',13,2),('§14','frmParagraph14',14,3),('§99','frmParagraph99',99,4);
INSERT INTO fahrerlaubnisklasse(fahrerlaubnisklasse_bezeichnung) VALUES ('A'),('A1'),('A2'),('AM'),('B'),('BE'),('C'),('C1'),('CE'),('C1E'),('D'),('D1'),('DE'),('D1E'),('L'),('T'),('Fahrerlaubnis zur Fahrgastbeförderung'),('sonstige Fahrerlaubnisklassen');
INSERT INTO programmparameter(programmparameter_name, programmparameter_wert, programmparameter_kategorie, programmparameter_dialogbezeichnung, programmparameter_aenderbar, programmparameter_anzeigen) VALUES
('AnzahlErlaubteStarts','10','Lizenz','Anzahl erlaubter Starts',0,0),
('AnzahlMaxLogEintraege','10000','Protokoll','Maximale Anzahl Logeinträge',1,1),
('Logdatei','ZalleVan_logdatei.txt','Protokoll','Logdatei',0,1),
('LogdateiCSV','ZalleVan_logdatei.csv','Protokoll','Logdatei (CSV)',0,1),
('FarbeFehler','LightCoral','Darstellung','Farbe für Fehler',1,1),
('FarbeNormal','White','Darstellung','Farbe normal',1,1),
('SchriftGroessse','9','Darstellung','Schriftgröße',1,1),
('Ja','Ja','Texte','Ja',0,0),
('Nein','Nein','Texte','Nein',0,0),
('FarbeMarkierungWord','Yellow','Word','Farbe der Markierung in Word',1,1),
('TextMarkierung','False','Word','Eingefügten Text markieren',1,1),
('WordSichtbar','False','Word','Word nach dem Befüllen anzeigen',1,1);
-- Data controls of the four report forms (name, control type, paragraphs of the forms that hold it).
CREATE TEMP TABLE f(n TEXT, a TEXT, g TEXT);
INSERT INTO f VALUES
('txt_extremitaeten_text','TextBox','11,14,99'),
('txt_herzlunge_text','TextBox','11,14,99'),
('txt_leber_text','TextBox','11,14,99'),
('txt_muskelreflexe_text','TextBox','11,14,99'),
('txt_vegetativum_text','TextBox','11,14,99'),
('txtBMI','TextBox','11,13,14,99'),
('txtDatumAerztlicheBegutachtung','TextBox','11,13,14,99'),
('txtFahrerlaubnisKlassenSonstige','TextBox','11,13,14,99'),
('txtFahrerlaubnisSeit','TextBox','11,13,99'),
('txtGeburtsdatum','TextBox','11,13,14,99'),
('txtGutachterlicheFragestellung','TextBox','11,13,14,99'),
('txtKilometerLeistungFrueher','TextBox','11,13,99'),
('txtKilometerLeistungJetzt','TextBox','11,13,99'),
('txtKlientenAlter','TextBox','11,13,14,99'),
('txtKlientenBlutdruckDiastolisch','TextBox','11,13,14,99'),
('txtKlientenBlutdruckSystolisch','TextBox','11,13,14,99'),
('txtKlientenGewicht','TextBox','11,13,14,99'),
('txtKlientenGroesse','TextBox','11,13,14,99'),
('txtKlientenNummer','TextBox','11,13,14,99'),
('txtKlientenPuls','TextBox','11,13,14,99'),
('txtMitgeteilteSachlage','TextBox','11,13,14,99'),
('txtNachname','TextBox','11,13,14,99'),
('txtOrt','TextBox','11,13,14,99'),
('txtPLZ','TextBox','11,13,14,99'),
('txtStrasse','TextBox','11,13,14,99'),
('txtVorname','TextBox','11,13,14,99'),
('comAllgemeinzustand','ComboBox','11,13,14,99'),
('comAnrede','ComboBox','11,13,14,99'),
('comBegutachtendeStelle','ComboBox','11,13,14,99'),
('comDiagnoseGruppe','ComboBox','11,99'),
('comErnaehrungszustand','ComboBox','11,13,14,99'),
('comGutachtenVeranlasser','ComboBox','11,13,14,99'),
('comInhaberBewerber','ComboBox','11,13,14,99'),
('comKonsumart','ComboBox','14'),
('comKooperation','ComboBox','11,13,14,99'),
('comRegelmaessigkeitPuls','ComboBox','11,13,14,99'),
('comVorlage','ComboBox','11,13,14,99'),
('cbx_extremitaeten','CheckBox','11,13,14,99'),
('cbx_herzlunge','CheckBox','11,13,14,99'),
('cbx_leber','CheckBox','11,13,14,99'),
('cbx_nervensystem','CheckBox','11,13,14,99'),
('cbxAlltaeglicheAktivitaeten','CheckBox','11,99'),
('cbxAngeblicheAbstinenz','CheckBox','14'),
('cbxBegleitpersonAnwesend','CheckBox','11,13,99'),
('cbxBehandlergutachten','CheckBox','11,99'),
('cbxBesondereMitwirkungspflicht','CheckBox','11,13,99'),
('cbxBetreuung','CheckBox','11,13,99'),
('cbxCannabis','CheckBox','14'),
('cbxCannabisVerhaltensmodul','CheckBox','11,13,99'),
('cbxDauermedikation','CheckBox','11,13,14,99'),
('cbxDiagnosenMitgeteilt','CheckBox','11'),
('cbxEmpfehlungen','CheckBox','13,14'),
('cbxEpworth','CheckBox','11,13,99'),
('cbxFahrgastBefoerderung','CheckBox','11,13,14,99'),
('cbxHaarprobe','CheckBox','14'),
('cbxHaarprobeAlkohol','CheckBox','13'),
('cbxKompensation','CheckBox','11,99'),
('cbxKumulation','CheckBox','11,99'),
('cbxLabor','CheckBox','11,99'),
('cbxLeistungstest','CheckBox','11,13,99'),
('cbxMalt','CheckBox','11,13,99'),
('cbxMmst','CheckBox','11,13,99'),
('cbxNachbegutachtung','CheckBox','11,13,99'),
('cbxNachforderungen','CheckBox','11,13,14,99'),
('cbxNachforderungsverzicht','CheckBox','11,13,99'),
('cbxNachtraeglicherBefundeingang','CheckBox','11,13,14,99'),
('cbxNegativerLeistungstest','CheckBox','11,99'),
('cbxNeuePsychoaktiveSubstanzen','CheckBox','14'),
('cbxNichtBewerteteDiagnosen','CheckBox','11,13,14,99'),
('cbxPhq9','CheckBox','11,13,99'),
('cbxSondergutachtenGabelstapler','CheckBox','99'),
('cbxSondergutachtenRollstuhlfahrer','CheckBox','99'),
('cbxSonstigePsychoaktiveStoffe','CheckBox','14'),
('cbxSpeziallabor','CheckBox','14'),
('cbxUrinprobe','CheckBox','14'),
('cbxUrinprobeAlkohol','CheckBox','13'),
('cbxVerzichtAufGruppeZwei','CheckBox','11,13,99'),
('cbxWeitereBefunde','CheckBox','11,13,14,99'),
('cbxWeitereUntersuchungen','CheckBox','11,13,99'),
('clbDiagnosen','CheckedListBox','11,99'),
('clbFahrerlaubnisKlassen','CheckedListBox','11,13,14,99'),
('lblDiagnosen','Label','11,99'),
('lblFahrerlaubnisKlassen','Label','11,13,14,99'),
('lblGeschlecht','Label','11,13,14,99');
INSERT INTO formularfeld(formularfeld_name, formularfeld_art) SELECT n, a FROM f ORDER BY rowid;
UPDATE formularfeld SET formularfeld_hilfetext = 'Datum im Format TT.MM.JJJJ' WHERE formularfeld_name IN ('txtGeburtsdatum','txtDatumAerztlicheBegutachtung');
INSERT INTO formularfeldzugutachtenart(formularfeld_id, gutachtenart_id)
SELECT ff.formularfeld_id, ga.gutachtenart_id FROM f JOIN formularfeld ff ON ff.formularfeld_name = f.n
JOIN gutachtenart ga ON instr(',' || f.g || ',', ',' || ga.gutachtenart_paragraph || ',') > 0 ORDER BY ff.formularfeld_id, ga.gutachtenart_id;
DROP TABLE f;
INSERT INTO formularfeldwert(formularfeld_id, formularfeldwert_wert, formularfeldwert_iststandardwert)
SELECT formularfeld_id, v.column1, v.column2 FROM formularfeld, (VALUES ('False',1),('True',0)) v WHERE formularfeld_art = 'CheckBox' ORDER BY formularfeld_id, v.column2 DESC;
INSERT INTO formularfeldwert(formularfeld_id, formularfeldwert_wert, formularfeldwert_iststandardwert)
SELECT formularfeld_id, v.column2, 0 FROM formularfeld JOIN (VALUES
('comAnrede','Herr'),('comAnrede','Frau'),('comInhaberBewerber','Inhaber'),('comInhaberBewerber','Bewerber'),
('comAllgemeinzustand','gut'),('comAllgemeinzustand','reduziert'),('comAllgemeinzustand','schlecht'),
('comErnaehrungszustand','normal'),('comErnaehrungszustand','übergewichtig'),('comErnaehrungszustand','untergewichtig'),
('comRegelmaessigkeitPuls','regelmäßig'),('comRegelmaessigkeitPuls','unregelmäßig'),
('comKooperation','gut'),('comKooperation','eingeschränkt'),('comKooperation','fehlend'),
('comKonsumart','einmalig'),('comKonsumart','gelegentlich'),('comKonsumart','regelmäßig')) v ON v.column1 = formularfeld_name;
INSERT INTO textmarke(textmarke_name, textmarke_handler, textmarke_prio, formularfeld_id)
SELECT v.column1, v.column2, v.column3, formularfeld_id FROM formularfeld JOIN (VALUES
('#leistungstest#','Inhalt',1,'cbxLeistungstest'),('#anrede#','Inhalt',2,'comAnrede'),('#inhaberbewerber#','Inhalt',2,'comInhaberBewerber'),
('#vorname#','Wert',2,'txtVorname'),('#nachname#','Wert',2,'txtNachname'),('#geburtsdatum#','Wert',2,'txtGeburtsdatum'),
('#strasse#','Wert',2,'txtStrasse'),('#plz#','Wert',2,'txtPLZ'),('#ort#','Wert',2,'txtOrt'),('#klientennummer#','Wert',2,'txtKlientenNummer')) v
ON v.column4 = formularfeld_name ORDER BY v.column3, v.column1;
INSERT INTO textmarke(textmarke_name, textmarke_handler, textmarke_prio) VALUES ('#gutachterliche_fragestellung#','Wert',3);
INSERT INTO textmarkeinhalt(textmarke_id, formularfeldwert_id, textmarkeinhalt_text, textmarkeinhalt_dateipfad)
SELECT t.textmarke_id, w.formularfeldwert_id, CASE w.formularfeldwert_wert WHEN 'False' THEN 'Ein Leistungstest wurde nicht durchgeführt.' WHEN 'True' THEN NULL ELSE w.formularfeldwert_wert END,
CASE w.formularfeldwert_wert WHEN 'True' THEN 'Leistungstest.docx' END
FROM textmarke t JOIN formularfeldwert w ON w.formularfeld_id = t.formularfeld_id WHERE t.textmarke_name IN ('#anrede#','#leistungstest#') ORDER BY w.formularfeldwert_id;
INSERT INTO textmarkeinhalt(textmarke_id, formularfeldwert_id, formularfeld2_id, formularfeldwert2_id, textmarkeinhalt_text)
SELECT t.textmarke_id, w.formularfeldwert_id, a.formularfeld_id, a.formularfeldwert_id, v.column3
FROM (VALUES ('Inhaber','Herr','Inhaber'),('Inhaber','Frau','Inhaberin'),('Bewerber','Herr','Bewerber'),('Bewerber','Frau','Bewerberin')) v
JOIN textmarke t ON t.textmarke_name = '#inhaberbewerber#'
JOIN formularfeldwert w ON w.formularfeld_id = t.formularfeld_id AND w.formularfeldwert_wert = v.column1
JOIN formularfeldwert a ON a.formularfeldwert_wert = v.column2 AND a.formularfeld_id = (SELECT formularfeld_id FROM formularfeld WHERE formularfeld_name = 'comAnrede');
