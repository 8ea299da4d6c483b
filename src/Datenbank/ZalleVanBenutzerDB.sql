-- ZalleVan user database: schema of ZalleVanBenutzerContext and seed rows (gutachtenart_id refers to the program database).
CREATE TABLE begutachtendestelle(begutachtendestelle_id INTEGER PRIMARY KEY AUTOINCREMENT, begutachtendestelle_bezeichnung nvarchar(50) NOT NULL, begutachtendestelle_dateiname nvarchar(50) NOT NULL);
CREATE TABLE diagnose(diagnose_id INTEGER PRIMARY KEY AUTOINCREMENT, diagnose_bezeichnung nvarchar(200) NOT NULL, diagnose_diagnosedateiname nvarchar(200) NOT NULL, diagnose_checklistedateiname nvarchar(200), diagnose_suchbegriffe nvarchar(1000));
CREATE TABLE diagnosegruppe(diagnosegruppe_id INTEGER PRIMARY KEY AUTOINCREMENT, diagnosegruppe_bezeichnung nvarchar(200) NOT NULL, diagnosegruppe_bemerkung nvarchar(1000), diagnosegruppe_iststandardwert bit NOT NULL DEFAULT 0, diagnosegruppe_sort INTEGER NOT NULL);
CREATE TABLE diagnosezudiagnosegruppe(diagnosezudiagnosegruppe_id INTEGER PRIMARY KEY AUTOINCREMENT, diagnose_id INTEGER NOT NULL, diagnosegruppe_id INTEGER NOT NULL);
CREATE TABLE gutachtenveranlasser(gutachtenveranlasser_id INTEGER PRIMARY KEY AUTOINCREMENT, gutachtenveranlasser_bezeichnung nvarchar(50) NOT NULL, gutachtenveranlasser_landkreis nvarchar(50) NOT NULL, gutachtenveranlasser_abteilung nvarchar(50) NOT NULL);
CREATE TABLE gutachtenveranlasser_fragestellung(gutachtenveranlasser_fragestellung_id INTEGER PRIMARY KEY AUTOINCREMENT, gutachtenveranlasser_id INTEGER NOT NULL, gutachtenart_id INTEGER NOT NULL, gutachtenveranlasser_fragestellung_fragestellung nvarchar(4000));
CREATE TABLE parameter(parameter_id INTEGER PRIMARY KEY AUTOINCREMENT, parameter_name nvarchar(100) NOT NULL, parameter_wert nvarchar(100) NOT NULL);
CREATE TABLE updatelog(updatelog_id INTEGER PRIMARY KEY AUTOINCREMENT, updatelog_datumuhrzeit nvarchar(100), updatelog_dateiname nvarchar(100), updatelog_meldung nvarchar(4000));
CREATE TABLE vorlage(vorlage_id INTEGER PRIMARY KEY AUTOINCREMENT, gutachtenart_id INTEGER NOT NULL, vorlage_dateiname nvarchar(50) NOT NULL, vorlage_bezeichnung nvarchar(100) NOT NULL);
-- Seed
INSERT INTO vorlage(gutachtenart_id, vorlage_dateiname, vorlage_bezeichnung) VALUES
(1,'Vorlage_Paragraph11.docx','Standardvorlage §11'),(2,'Vorlage_Paragraph13.docx','Standardvorlage §13'),
(3,'Vorlage_Paragraph14.docx','Standardvorlage §14'),(4,'Vorlage_Paragraph99.docx','Standardvorlage §99');
INSERT INTO begutachtendestelle(begutachtendestelle_bezeichnung, begutachtendestelle_dateiname) VALUES
('Begutachtungsstelle Nord','Begutachtungsstelle_Nord.docx'),('Begutachtungsstelle Süd','Begutachtungsstelle_Sued.docx');
INSERT INTO diagnosegruppe(diagnosegruppe_bezeichnung, diagnosegruppe_bemerkung, diagnosegruppe_iststandardwert, diagnosegruppe_sort) VALUES
('Alles','Alle Diagnosen',1,0),('Innere Medizin',NULL,0,1),('Neurologie',NULL,0,2);
INSERT INTO diagnose(diagnose_bezeichnung, diagnose_diagnosedateiname, diagnose_checklistedateiname, diagnose_suchbegriffe) VALUES
('Diabetes mellitus','Diabetes.docx',NULL,'Zucker'),('Arterielle Hypertonie','Hypertonie.docx',NULL,'Bluthochdruck'),
('Epilepsie','Epilepsie.docx','Epilepsie_Checkliste.docx','Anfall');
INSERT INTO diagnosezudiagnosegruppe(diagnose_id, diagnosegruppe_id) VALUES (1,1),(2,1),(3,1),(1,2),(2,2),(3,3);
INSERT INTO gutachtenveranlasser(gutachtenveranlasser_bezeichnung, gutachtenveranlasser_landkreis, gutachtenveranlasser_abteilung) VALUES
('Fahrerlaubnisbehörde Nordstadt','Landkreis Nord','Straßenverkehrsamt'),('Fahrerlaubnisbehörde Südstadt','Landkreis Süd','Führerscheinstelle');
INSERT INTO gutachtenveranlasser_fragestellung(gutachtenveranlasser_id, gutachtenart_id, gutachtenveranlasser_fragestellung_fragestellung)
SELECT v.gutachtenveranlasser_id, f.column1, f.column2 FROM gutachtenveranlasser v, (VALUES
(1,'Liegt eine Erkrankung vor, die nach Anlage 4 FeV die Eignung zum Führen von Kraftfahrzeugen in Frage stellt?'),
(2,'Ist zu erwarten, dass künftig ein Kraftfahrzeug unter Alkoholeinfluss geführt wird?'),
(3,'Werden Betäubungsmittel im Sinne des Betäubungsmittelgesetzes eingenommen?'),
(4,'Ist die untersuchte Person zum Führen von Kraftfahrzeugen geeignet?')) f ORDER BY v.gutachtenveranlasser_id, f.column1;
