Imports ValdaRex_statisch
Imports ValdaRex_statisch.ModelsBenutzer

''' <summary>
''' Die Stammdaten-Dialoge, wie das Hauptfenster sie über seine Menüs öffnet, und die Textmarken- und Dateiprüfungen.
''' </summary>
Public Class StammdatenTests
    Implements IDisposable

    ''' <summary>
    ''' Paths read here come from the program's own parameters, so the assertions check the same
    ''' folders the dialogs write to.
    ''' </summary>
    Private ReadOnly Parameter As cProgrammParameter
    ''' <summary>
    ''' A fresh temporary folder with a GUID suffix is used per test instance, so the source files
    ''' of tests never collide; xUnit creates one instance per test.
    ''' </summary>
    Private ReadOnly Quelle As String

    ''' <summary>
    ''' Testumgebung.Ordner runs before cProgrammParameter is created, so the parameter object is
    ''' built only after that call.
    ''' </summary>
    Public Sub New()
        Testumgebung.Ordner()
        Parameter = New cProgrammParameter
        Quelle = Path.Combine(Path.GetTempPath(), "ZalleVanQuelle_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Quelle)
    End Sub

    ''' <summary>
    ''' Deletes the temporary source folder recursively, together with every file Datei placed
    ''' there.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Quelle, True)
    End Sub

    ''' <summary>
    ''' Writes a plain-text file under the given name into the temporary folder and returns its full
    ''' path, ready to be fed to a Dateiauswahl queue. Later assertions compare file contents, so
    ''' the text doubles as a marker that shows which file ended up in the program's folder.
    ''' </summary>
    Private Function Datei(PiName As String, PiInhalt As String) As String
        Dim PfadDatei = Path.Combine(Quelle, PiName)
        File.WriteAllText(PfadDatei, PiInhalt)
        Return PfadDatei
    End Function

    ''' <summary>
    ''' A new context per call means each read sees what the dialogs have committed by then, not
    ''' entities cached from an earlier query.
    ''' </summary>
    Private Shared Function Stellen() As List(Of Begutachtendestelle)
        Using db As New ZalleVanBenutzerContext
            Return db.Begutachtendestelles.ToList
        End Using
    End Function

#Region "Jobs"

    ''' <summary>
    ''' Runs three separate dialog sessions on the same entry (create, rename with opening the file,
    ''' delete) and checks database, target folder and log after each one.
    ''' </summary>
    <Fact>
    Public Sub Begutachtende_Stelle_wird_mit_Datei_angelegt_umbenannt_und_geloescht()
        ' A lambda rather than a captured form, so each step reads the current default instance of
        ' the dialog.
        Dim Formular = Function() My.MyProject.Forms.frmBegutachtendeStelle
        ' Antwort Yes is set because the last session deletes; the single file in the queue
        ' answers the one file dialog opened by btnDateiSuchen.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}, Auswahl As New Dateiauswahl(Datei("Stelle_Ost.docx", "Begutachtungsstelle Ost"))
            ' Steps run in order after the dialog has loaded: new entry, name, file choice, save.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Formular,
                            Sub() Formular().btnNeu.PerformClick(),
                            Sub() Formular().txtBezeichnung.Text = "Begutachtungsstelle Ost",
                            Sub() Formular().btnDateiSuchen.PerformClick(),
                            Sub() Formular().btnSpeichern.PerformClick())
            ' The saved copy keeps the source file name and its content, so reading it back proves
            ' the chosen file was copied into the folder of the stations.
            Assert.Equal("Begutachtungsstelle Ost", File.ReadAllText(Parameter.PfadBegutachtendeStellen & "Stelle_Ost.docx"))
            ' Single fails if the name was stored zero or several times.
            Dim Ost = Stellen.Single(Function(s) s.BegutachtendestelleBezeichnung = "Begutachtungsstelle Ost")
            Assert.Equal("Stelle_Ost.docx", Ost.BegutachtendestelleDateiname)

            ' Selecting by SelectedValue uses the id just read, so the edit hits exactly the
            ' created entry.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Formular,
                            Sub() Formular().comBegutachtendeStelle.SelectedValue = Ost.BegutachtendestelleId,
                            Sub() Formular().btnBearbeiten.PerformClick(),
                            Sub() Formular().txtBezeichnung.Text = "Begutachtungsstelle Ost-Mitte",
                            Sub() Formular().btnChecklisteDateiOeffnen.PerformClick(),
                            Sub() Formular().btnSpeichern.PerformClick())
            ' Renaming must keep the id; the lookup goes by id, not by the new name.
            Assert.Equal("Begutachtungsstelle Ost-Mitte", Stellen.Single(Function(s) s.BegutachtendestelleId = Ost.BegutachtendestelleId).BegutachtendestelleBezeichnung)
            ' Opening the linked file is only observable through the log entry the program writes,
            ' read fresh from the log file.
            Assert.Contains("BegutachtendeStellen\Stelle_Ost.docx wurde in Word geöffnet.", Logdatei())

            ' Deleting needs no explicit confirmation step here; any question is answered by the
            ' Yes preset above.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Formular,
                            Sub() Formular().comBegutachtendeStelle.SelectedValue = Ost.BegutachtendestelleId,
                            Sub() Formular().btnLoeschen.PerformClick())
            ' Both the database row and the copied file must be gone after deletion.
            Assert.DoesNotContain(Stellen, Function(s) s.BegutachtendestelleId = Ost.BegutachtendestelleId)
            Assert.False(File.Exists(Parameter.PfadBegutachtendeStellen & "Stelle_Ost.docx"))
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Das Löschen war erfolgreich."))
        End Using
    End Sub

    ''' <summary>
    ''' Creates a diagnosis with both files and one checked group, then opens both files in edit
    ''' mode, cancels, and deletes it.
    ''' </summary>
    <Fact>
    Public Sub Diagnose_wird_mit_Gruppen_und_beiden_Dateien_angelegt_geoeffnet_und_geloescht()
        Dim Formular = Function() My.MyProject.Forms.frmDiagnose
        ' The queue holds two paths in the order the two file buttons are clicked: diagnosis file
        ' first, then checklist.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}, Auswahl As New Dateiauswahl(Datei("Migraene.docx", "Migräne"), Datei("Migraene_Check.docx", "Checkliste Migräne"))
            ' Gruppe looks up the index of "Neurologie" in the checked list, so the step does not
            ' depend on the list order.
            Dialog.Bedienen(Function(h) h.mnuDiagnosenBearbeiten, Formular,
                            Sub() Formular().btnNeu.PerformClick(),
                            Sub() Formular().txtBezeichnung.Text = "Migräne",
                            Sub() Formular().btnDiagnoseDateiSuchen.PerformClick(),
                            Sub() Formular().btnChecklisteDateiSuchen.PerformClick(),
                            Sub() Formular().clbDiagnoseGruppe.SetItemChecked(Gruppe(Formular().clbDiagnoseGruppe, "Neurologie"), True),
                            Sub() Formular().btnSpeichern.PerformClick())
            ' Declared outside the Using so the loaded entity stays available after the context is
            ' disposed; only its scalar properties are read later.
            Dim Migraene As Diagnose
            Using db As New ZalleVanBenutzerContext
                Migraene = db.Diagnoses.Single(Function(d) d.DiagnoseBezeichnung = "Migräne")
                ' Group ids linked to the diagnosis through the join table.
                Dim GruppenIds = db.Diagnosezudiagnosegruppes.Where(Function(z) z.DiagnoseId = Migraene.DiagnoseId).Select(Function(z) z.DiagnosegruppeId).ToList
                ' Only "Neurologie" was checked, yet "Alles" is expected too, so saving also links
                ' every diagnosis to that group. Sorting by name makes the comparison independent
                ' of row order.
                Assert.Equal({"Alles", "Neurologie"}, db.Diagnosegruppes.Where(Function(g) GruppenIds.Contains(g.DiagnosegruppeId)).Select(Function(g) g.DiagnosegruppeBezeichnung).OrderBy(Function(b) b).ToArray)
            End Using
            Assert.Equal({"Migraene.docx", "Migraene_Check.docx"}, {Migraene.DiagnoseDiagnosedateiname, Migraene.DiagnoseChecklistedateiname})
            ' Only the checklist copy is checked for content; it must keep the text of its own
            ' source file.
            Assert.Equal("Checkliste Migräne", File.ReadAllText(Parameter.PfadDiagnosen & "Migraene_Check.docx"))

            ' Abbrechen leaves edit mode before Loeschen, so deletion runs from the plain
            ' selection state.
            Dialog.Bedienen(Function(h) h.mnuDiagnosenBearbeiten, Formular,
                            Sub() Formular().comDiagnose.SelectedValue = Migraene.DiagnoseId,
                            Sub() Formular().btnBearbeiten.PerformClick(),
                            Sub() Formular().btnDiagnoseDateiOeffnen.PerformClick(),
                            Sub() Formular().btnChecklisteDateiOeffnen.PerformClick(),
                            Sub() Formular().btnAbbrechen.PerformClick(),
                            Sub() Formular().btnLoeschen.PerformClick())
            ' One log entry per opened file, each with its file name under the diagnosis folder.
            Assert.Contains("Diagnosen\Migraene.docx wurde in Word geöffnet.", Logdatei())
            Assert.Contains("Diagnosen\Migraene_Check.docx wurde in Word geöffnet.", Logdatei())
            ' Deleting a diagnosis must also remove its group links from the join table.
            Using db As New ZalleVanBenutzerContext
                Assert.False(db.Diagnoses.Any(Function(d) d.DiagnoseId = Migraene.DiagnoseId))
                Assert.False(db.Diagnosezudiagnosegruppes.Any(Function(z) z.DiagnoseId = Migraene.DiagnoseId))
            End Using
            ' Both linked files are removed from the diagnosis folder along with the entry.
            Assert.False(File.Exists(Parameter.PfadDiagnosen & "Migraene.docx") OrElse File.Exists(Parameter.PfadDiagnosen & "Migraene_Check.docx"))
        End Using
    End Sub

    ''' <summary>
    ''' Creates a case reporter with a text for only one type of report and checks that the others
    ''' get sample texts, then deletes it with its texts.
    ''' </summary>
    <Fact>
    Public Sub Gutachtenveranlasser_wird_mit_einer_Fragestellung_je_Gutachtenart_angelegt_und_geloescht()
        Dim Formular = Function() My.MyProject.Forms.frmGutachtenveranlasser
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}
            ' Controls.Find with searchAllChildren True reaches the text box inside its tab page;
            ' Single fails if the name is missing or repeated.
            Dialog.Bedienen(Function(h) h.mnuGutachtenveranlasserBearbeiten, Formular,
                            Sub() Formular().btnNeu.PerformClick(),
                            Sub() Formular().txtBezeichnung.Text = "Amt Weststadt",
                            Sub() Formular().txtLandkreis.Text = "Landkreis West",
                            Sub() Formular().txtAbteilung.Text = "Führerscheinstelle",
                            Sub() Formular().tabcFragestellung.Controls.Find("txtFragestellungParagraph13", True).Single.Text = "Wird unter Alkohol gefahren?",
                            Sub() Formular().btnSpeichern.PerformClick())
            Dim West = Fragestellungen("Amt Weststadt")
            ' Fragestellungen sorts by GutachtenartId, so the typed text appears second among the
            ' four, with sample texts for the other three.
            Assert.Equal({"Musterfragestellung für §11", "Wird unter Alkohol gefahren?", "Musterfragestellung für §14", "Musterfragestellung für §99"}, West)

            ' The id is kept before deletion, because Veranlasser returns Nothing afterwards.
            Dim Id = Veranlasser("Amt Weststadt").GutachtenveranlasserId
            Dialog.Bedienen(Function(h) h.mnuGutachtenveranlasserBearbeiten, Formular,
                            Sub() Formular().comGutachtenveranlasser.SelectedValue = Id,
                            Sub() Formular().btnLoeschen.PerformClick())
            Assert.Null(Veranlasser("Amt Weststadt"))
            ' Deletion must also clear the stored texts of that case reporter.
            Using db As New ZalleVanBenutzerContext
                Assert.False(db.Gutachtenveranlasserfragestellungs.Any(Function(f) f.GutachtenveranlasserId = Id))
            End Using
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Das Löschen war erfolgreich."))
        End Using
    End Sub

    ''' <summary>
    ''' Creates a template for §13, runs the text marker check on it and deletes it again.
    ''' </summary>
    <Fact>
    Public Sub Vorlage_wird_mit_Gutachtenart_und_Datei_angelegt_auf_Textmarken_geprueft_und_geloescht()
        Dim Formular = Function() My.MyProject.Forms.frmVorlagen
        ' The file text holds two markers expected to be known and one that is not, so exactly one
        ' finding is expected.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}, Auswahl As New Dateiauswahl(Datei("Vorlage_West.docx", "Gutachten #anrede# #nachname# #unbekannt#")),
              Ergebnis As New Pruefungsergebnisse
            ' Pruefungsergebnisse is active for the whole session and collects the rows of the
            ' result window opened by btnTextmarkenPruefen.
            Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, Formular,
                            Sub() Formular().btnNeu.PerformClick(),
                            Sub() Formular().txtBezeichnung.Text = "Vorlage West",
                            Sub() Formular().btnDateiSuchen.PerformClick(),
                            Sub() Formular().comGutachtenart.SelectedIndex = Formular().comGutachtenart.FindStringExact("§13"),
                            Sub() Formular().btnSpeichern.PerformClick())
            ' Selecting "§13" by its display text must store GutachtenartId 2.
            Dim West = Vorlage("Vorlage West")
            Assert.Equal(2L, West.GutachtenartId)
            Assert.True(File.Exists(Parameter.PfadGutachtenvorlagen & "Vorlage_West.docx"))

            Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, Formular,
                            Sub() Formular().comVorlage.SelectedValue = West.VorlageId,
                            Sub() Formular().btnTextmarkenPruefen.PerformClick(),
                            Sub() Formular().btnLoeschen.PerformClick())
            ' Each row is its cells joined with ";", here check name and message; only the unknown
            ' marker is reported.
            Assert.Equal({"AbgleichTextmarken;Die Textmarke #unbekannt# aus dem Word-Dokument Vorlage_West.docx wurde NICHT in der Datenbank gefunden."}, Ergebnis.Zeilen)
            ' Template row and copied file are both gone after Loeschen.
            Assert.Null(Vorlage("Vorlage West"))
            Assert.False(File.Exists(Parameter.PfadGutachtenvorlagen & "Vorlage_West.docx"))
        End Using
    End Sub

    ''' <summary>
    ''' Runs the check over all stored documents twice: once on the seeded data, once with a
    ''' diagnosis file carrying an unknown marker, exporting the findings.
    ''' </summary>
    <Fact>
    Public Sub Textmarkenpruefung_aller_Worddokumente_ist_sauber_und_meldet_eine_fremde_Textmarke_mit_Export()
        Dim Diabetes = Parameter.PfadDiagnosen & "Diabetes.docx"
        ' The seeded content is kept so the Finally below can restore it for later tests.
        Dim Original = File.ReadAllText(Diabetes)
        ' The CSV files present before the run, so the export can be found as the one new file.
        Dim Rohgutachten = Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*.csv")
        Using Meldung As New Meldungen, Ergebnis As New Pruefungsergebnisse With {.Exportieren = True}
            ' This menu item shows no dialog of its own, so it is clicked directly instead of
            ' through Dialog.Bedienen.
            My.MyProject.Forms.mdiHaupt.TextmarkenAufKonsistenzPrüfenToolStripMenuItem.PerformClick()
            ' On seeded data no result window appears, only the message that nothing was found.
            Assert.Empty(Ergebnis.Zeilen)
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Für die hinterlegten Worddokumente wurden keine Auffälligkeiten gefunden."))
            Try
                ' The file is overwritten with plain text holding two known markers and one
                ' unknown marker.
                File.WriteAllText(Diabetes, "Bei #anrede# #nachname# besteht ein #zucker#.")
                My.MyProject.Forms.mdiHaupt.TextmarkenAufKonsistenzPrüfenToolStripMenuItem.PerformClick()
            Finally
                ' Restoring in Finally keeps the shared seeded file intact even when the second
                ' run throws.
                File.WriteAllText(Diabetes, Original)
            End Try
            Dim Zeile = "AbgleichTextmarken;Die Textmarke #zucker# aus dem Word-Dokument Diabetes.docx wurde NICHT in der Datenbank gefunden."
            Assert.Equal({Zeile}, Ergebnis.Zeilen)
            ' Except removes the files listed before the run; Single fails unless exactly one new
            ' CSV was written.
            Dim Export = Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*.csv").Except(Rohgutachten).Single
            ' The export holds a header line followed by the same row the window showed.
            Assert.Equal({"Pruefungsname;Meldungstext", Zeile}, File.ReadAllLines(Export))
        End Using
    End Sub

    ''' <summary>
    ''' Runs the file check on seeded data, then again with the file of one station moved away, and
    ''' compares the findings.
    ''' </summary>
    <Fact>
    Public Sub Dateipruefung_ist_sauber_und_meldet_eine_fehlende_Datei()
        Dim Sued = Parameter.PfadBegutachtendeStellen & "Begutachtungsstelle_Sued.docx"
        Using Meldung As New Meldungen, Ergebnis As New Pruefungsergebnisse
            My.MyProject.Forms.mdiHaupt.InkonsistenzpruefungToolStripMenuItem.PerformClick()
            Assert.Empty(Ergebnis.Zeilen)
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Es wurden keine Inkonsistenzen gefunden."))
            ' Renaming with a suffix hides the file from the check without losing it.
            File.Move(Sued, Sued & ".weg")
            Try
                My.MyProject.Forms.mdiHaupt.InkonsistenzpruefungToolStripMenuItem.PerformClick()
            Finally
                ' Moved back in Finally so later tests find the seeded file again.
                File.Move(Sued & ".weg", Sued)
            End Try
            Assert.Equal({"PruefungDateienVorhanden;Die Worddatei 'Begutachtungsstelle_Sued.docx' zur Begutachtenden Stelle 'Begutachtungsstelle Süd' existiert nicht. Bitte korrigieren Sie die Verknüpfung."}, Ergebnis.Zeilen)
        End Using
    End Sub

#End Region

#Region "Regeln und Fehlerpfade"

    ''' <summary>
    ''' Triggers one rejection per dialog and checks that none of the four tables grew.
    ''' </summary>
    <Fact>
    Public Sub Doppelte_oder_leere_Bezeichnungen_werden_abgewiesen()
        Dim Stelle = Function() My.MyProject.Forms.frmBegutachtendeStelle
        Dim VorlagenFormular = Function() My.MyProject.Forms.frmVorlagen
        Dim VeranlasserFormular = Function() My.MyProject.Forms.frmGutachtenveranlasser
        Dim DiagnoseFormular = Function() My.MyProject.Forms.frmDiagnose
        ' Counts of stations, templates, case reporters and diagnoses, read through a fresh
        ' context or the program's own list methods.
        Dim Anzahl = Function() New Integer() {Stellen.Count, New cVorlage().LiesVorlagen.Count, New cGutachtenveranlasser().LiesGutachtenveranlasser.Count, New cDiagnose().LiesDiagnosen.Count}
        Dim Vorher = Anzahl()
        Using Meldung As New Meldungen
            ' The upper/lower case mix must still be rejected as an existing name, so the
            ' duplicate check has to ignore case to yield the message asserted below.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Stelle,
                            Sub() Stelle().btnNeu.PerformClick(),
                            Sub() Stelle().txtBezeichnung.Text = "BEGUTACHTUNGSSTELLE nord",
                            Sub() Stelle().btnSpeichern.PerformClick())
            Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, VorlagenFormular,
                            Sub() VorlagenFormular().btnNeu.PerformClick(),
                            Sub() VorlagenFormular().txtBezeichnung.Text = "standardvorlage §11",
                            Sub() VorlagenFormular().comGutachtenart.SelectedIndex = 0,
                            Sub() VorlagenFormular().btnSpeichern.PerformClick())
            ' Saving with every field left empty must be refused with the message that the name is
            ' required.
            Dialog.Bedienen(Function(h) h.mnuGutachtenveranlasserBearbeiten, VeranlasserFormular,
                            Sub() VeranlasserFormular().btnNeu.PerformClick(),
                            Sub() VeranlasserFormular().btnSpeichern.PerformClick())
            ' A name without a diagnosis file is refused, since both are required.
            Dialog.Bedienen(Function(h) h.mnuDiagnosenBearbeiten, DiagnoseFormular,
                            Sub() DiagnoseFormular().btnNeu.PerformClick(),
                            Sub() DiagnoseFormular().txtBezeichnung.Text = "Ohne Datei",
                            Sub() DiagnoseFormular().btnSpeichern.PerformClick())
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Es existiert bereits eine Begutachtende Stelle unter dieser Bezeichnung."))
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Es existiert bereits eine Vorlage unter dieser Bezeichnung."))
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Die Bezeichnung muss gefüllt sein."))
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Die Bezeichnung und die Diagnosedatei müssen ausgefüllt sein."))
        End Using
        ' The counts are compared after the Using, once all four dialogs are closed.
        Assert.Equal(Vorher, Anzahl())
    End Sub

    ''' <summary>
    ''' Picks a file for a new entry, cancels, then saves an existing entry in each of three
    ''' dialogs, and checks that the cancelled choice never reaches the next save.
    ''' </summary>
    <Fact>
    Public Sub Abbrechen_verwirft_die_gewaehlte_Datei_fuer_das_naechste_Speichern()
        Dim Stelle = Function() My.MyProject.Forms.frmBegutachtendeStelle
        Dim VorlagenFormular = Function() My.MyProject.Forms.frmVorlagen
        Dim DiagnoseFormular = Function() My.MyProject.Forms.frmDiagnose
        ' One foreign file serves all three file dialogs, so any copy of it would reveal a leak.
        Dim Fremd = Datei("Fremd.docx", "fremd")
        ' Contents of the seeded files of the edited station and template; they must be the same
        ' after the saves.
        Dim Inhalte = Function() {File.ReadAllText(Parameter.PfadBegutachtendeStellen & "Begutachtungsstelle_Sued.docx"), File.ReadAllText(Parameter.PfadGutachtenvorlagen & "Vorlage_Paragraph14.docx")}
        Dim Vorher = Inhalte()
        ' Three queued paths match the three file dialogs opened before each cancel.
        Using Meldung As New Meldungen, Auswahl As New Dateiauswahl(Fremd, Fremd, Fremd)
            ' The existing entry is chosen by display text after the cancel, then saved without
            ' choosing a new file.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Stelle,
                            Sub() Stelle().btnNeu.PerformClick(),
                            Sub() Stelle().btnDateiSuchen.PerformClick(),
                            Sub() Stelle().btnAbbrechen.PerformClick(),
                            Sub() Stelle().comBegutachtendeStelle.SelectedIndex = Stelle().comBegutachtendeStelle.FindStringExact("Begutachtungsstelle Süd"),
                            Sub() Stelle().btnBearbeiten.PerformClick(),
                            Sub() Stelle().btnSpeichern.PerformClick())
            Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, VorlagenFormular,
                            Sub() VorlagenFormular().btnNeu.PerformClick(),
                            Sub() VorlagenFormular().btnDateiSuchen.PerformClick(),
                            Sub() VorlagenFormular().btnAbbrechen.PerformClick(),
                            Sub() VorlagenFormular().comVorlage.SelectedIndex = VorlagenFormular().comVorlage.FindStringExact("Standardvorlage §14"),
                            Sub() VorlagenFormular().btnBearbeiten.PerformClick(),
                            Sub() VorlagenFormular().btnSpeichern.PerformClick())
            Dialog.Bedienen(Function(h) h.mnuDiagnosenBearbeiten, DiagnoseFormular,
                            Sub() DiagnoseFormular().btnNeu.PerformClick(),
                            Sub() DiagnoseFormular().btnDiagnoseDateiSuchen.PerformClick(),
                            Sub() DiagnoseFormular().btnAbbrechen.PerformClick(),
                            Sub() DiagnoseFormular().comDiagnose.SelectedIndex = DiagnoseFormular().comDiagnose.FindStringExact("Epilepsie"),
                            Sub() DiagnoseFormular().btnBearbeiten.PerformClick(),
                            Sub() DiagnoseFormular().btnSpeichern.PerformClick())
            ' Each of the three saves must report success, so the check is not passing because a
            ' save was refused.
            Assert.Equal(3, Meldung.Texte.Where(Function(t) t.Contains("Das Speichern der Änderungen war erfolgreich.")).Count)
        End Using
        Assert.Equal(Vorher, Inhalte())
        ' The diagnosis save must not copy the foreign file into the diagnosis folder.
        Assert.False(File.Exists(Parameter.PfadDiagnosen & "Fremd.docx"))
    End Sub

    ''' <summary>
    ''' Deletes each entry from the database while its dialog is in edit mode and expects the save
    ''' to fail without leaving files or links.
    ''' </summary>
    <Fact>
    Public Sub Speichern_eines_inzwischen_geloeschten_Eintrags_meldet_Fehler_und_legt_nichts_ab()
        Dim Stelle = Function() My.MyProject.Forms.frmBegutachtendeStelle
        Dim VorlagenFormular = Function() My.MyProject.Forms.frmVorlagen
        Dim DiagnoseFormular = Function() My.MyProject.Forms.frmDiagnose
        Dim Fremd = Datei("Verwaist.docx", "verwaist")
        ' Entries are created directly in the database; SaveChanges fills their ids, which the
        ' steps below select by.
        Dim Neu As New Begutachtendestelle With {.BegutachtendestelleBezeichnung = "Stelle auf Zeit", .BegutachtendestelleDateiname = "Begutachtungsstelle_Nord.docx"}
        Dim NeueVorlage As New Vorlage With {.VorlageBezeichnung = "Vorlage auf Zeit", .VorlageDateiname = "Vorlage_Paragraph11.docx", .GutachtenartId = 1}
        Dim NeueDiagnose As New Diagnose With {.DiagnoseBezeichnung = "Diagnose auf Zeit", .DiagnoseDiagnosedateiname = "Diabetes.docx"}
        Using db As New ZalleVanBenutzerContext
            db.AddRange(Neu, NeueVorlage, NeueDiagnose)
            db.SaveChanges()
        End Using
        ' Uses its own context, so the dialog's view of the entry is not touched; Remove attaches
        ' the given object by its key and deletes that row.
        Dim Entferne = Sub(PiEintrag As Object)
                           Using db As New ZalleVanBenutzerContext
                               db.Remove(PiEintrag)
                               db.SaveChanges()
                           End Using
                       End Sub
        ' Two files, because only the station and template sessions open a file dialog.
        Using Meldung As New Meldungen, Auswahl As New Dateiauswahl(Fremd, Fremd)
            ' The file is chosen before the row is removed, so the save sees a new file for an
            ' entry that no longer exists.
            Dialog.Bedienen(Function(h) h.mnuBegutachtendeStellenBearbeiten, Stelle,
                            Sub() Stelle().comBegutachtendeStelle.SelectedValue = Neu.BegutachtendestelleId,
                            Sub() Stelle().btnBearbeiten.PerformClick(),
                            Sub() Stelle().btnDateiSuchen.PerformClick(),
                            Sub() Entferne(Neu),
                            Sub() Stelle().btnSpeichern.PerformClick())
            Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, VorlagenFormular,
                            Sub() VorlagenFormular().comVorlage.SelectedValue = NeueVorlage.VorlageId,
                            Sub() VorlagenFormular().btnBearbeiten.PerformClick(),
                            Sub() VorlagenFormular().btnDateiSuchen.PerformClick(),
                            Sub() Entferne(NeueVorlage),
                            Sub() VorlagenFormular().btnSpeichern.PerformClick())
            Dialog.Bedienen(Function(h) h.mnuDiagnosenBearbeiten, DiagnoseFormular,
                            Sub() DiagnoseFormular().comDiagnose.SelectedValue = NeueDiagnose.DiagnoseId,
                            Sub() DiagnoseFormular().btnBearbeiten.PerformClick(),
                            Sub() Entferne(NeueDiagnose),
                            Sub() DiagnoseFormular().btnSpeichern.PerformClick())
            ' All three saves report the error and none reports success.
            Assert.Equal(3, Meldung.Texte.Where(Function(t) t.Contains("Beim Speichern der Änderungen trat ein Fehler auf.")).Count)
            Assert.DoesNotContain(Meldung.Texte, Function(t) t.Contains("erfolgreich"))
        End Using
        ' The file chosen for the vanished entry must not be left behind in either folder.
        Assert.False(File.Exists(Parameter.PfadBegutachtendeStellen & "Verwaist.docx") OrElse File.Exists(Parameter.PfadGutachtenvorlagen & "Verwaist.docx"))
        Using db As New ZalleVanBenutzerContext
            ' The failed diagnosis save must not write group links for the deleted id.
            Assert.False(db.Diagnosezudiagnosegruppes.Any(Function(z) z.DiagnoseId = NeueDiagnose.DiagnoseId))
        End Using
    End Sub

    ''' <summary>
    ''' An existing case reporter without texts shows one tab per type of report in edit mode and
    ''' gets sample texts on save.
    ''' </summary>
    <Fact>
    Public Sub Gutachtenveranlasser_ohne_Fragestellungen_bekommt_beim_Speichern_eine_je_Gutachtenart()
        Dim Formular = Function() My.MyProject.Forms.frmGutachtenveranlasser
        ' Inserted directly, so no texts exist for it when the dialog loads.
        Dim Ohne As New Gutachtenveranlasser With {.GutachtenveranlasserBezeichnung = "Amt ohne Fragen", .GutachtenveranlasserLandkreis = "Landkreis Mitte", .GutachtenveranlasserAbteilung = "Verkehr"}
        Using db As New ZalleVanBenutzerContext
            db.Add(Ohne)
            db.SaveChanges()
        End Using
        Using Meldung As New Meldungen
            Try
                ' The assertion runs as a step inside the dialog, because the tab pages are only
                ' filled after Bearbeiten; a failure there is passed on by Bedienen.
                Dialog.Bedienen(Function(h) h.mnuGutachtenveranlasserBearbeiten, Formular,
                                Sub() Formular().comGutachtenveranlasser.SelectedValue = Ohne.GutachtenveranlasserId,
                                Sub() Formular().btnBearbeiten.PerformClick(),
                                Sub() Assert.Equal(4, Formular().tabcFragestellung.TabPages.Count),
                                Sub() Formular().btnSpeichern.PerformClick())
                Assert.Contains(Meldung.Texte, Function(t) t.Contains("Keine Fragestellung gefunden für den Gutachtenveranlasser Amt ohne Fragen"))
                ' One sample text per type of report, ordered by GutachtenartId.
                Assert.Equal({"Musterfragestellung für §11", "Musterfragestellung für §13", "Musterfragestellung für §14", "Musterfragestellung für §99"}, Fragestellungen("Amt ohne Fragen"))
            Finally
                ' Texts are removed before the entry they belong to, through the program's own
                ' class.
                Dim Klasse As New cGutachtenveranlasser
                Klasse.EintragFragestellungenLoeschen(Ohne)
                Klasse.EintragLoeschen(Ohne)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Empties the template table, creates one template for §99 and then restores the previous
    ''' rows.
    ''' </summary>
    <Fact>
    Public Sub Neue_Vorlage_laesst_sich_auch_bei_leerer_Vorlagenliste_einer_Gutachtenart_zuordnen()
        Dim Formular = Function() My.MyProject.Forms.frmVorlagen
        ' Setting the default instance to Nothing makes the next access create a new form, so the
        ' dialog is built after the table has been emptied.
        My.MyProject.Forms.frmVorlagen = Nothing
        Dim Bisher As List(Of Vorlage)
        Using db As New ZalleVanBenutzerContext
            ' The rows are kept to rebuild them in the Finally.
            Bisher = db.Vorlages.ToList
            db.RemoveRange(Bisher)
            db.SaveChanges()
        End Using
        Try
            Using Meldung As New Meldungen, Auswahl As New Dateiauswahl(Datei("Vorlage_Erste.docx", "erste"))
                Dialog.Bedienen(Function(h) h.VorlagenBearbeitenToolStripMenuItem, Formular,
                                Sub() Formular().btnNeu.PerformClick(),
                                Sub() Formular().txtBezeichnung.Text = "Erste Vorlage",
                                Sub() Formular().btnDateiSuchen.PerformClick(),
                                Sub() Formular().comGutachtenart.SelectedIndex = Formular().comGutachtenart.FindStringExact("§99"),
                                Sub() Formular().btnSpeichern.PerformClick())
            End Using
            ' "§99" must map to GutachtenartId 4 even though no template existed before.
            Assert.Equal(4L, Vorlage("Erste Vorlage").GutachtenartId)
        Finally
            Using db As New ZalleVanBenutzerContext
                ' Removes the new template and anything else left, so the old ids can be inserted
                ' again.
                db.RemoveRange(db.Vorlages)
                db.SaveChanges()
                ' New objects copy the old values and ids; the ones in Bisher were tracked and
                ' deleted by a context that is gone.
                db.AddRange(Bisher.Select(Function(v) New Vorlage With {.VorlageId = v.VorlageId, .VorlageBezeichnung = v.VorlageBezeichnung, .VorlageDateiname = v.VorlageDateiname, .GutachtenartId = v.GutachtenartId}))
                db.SaveChanges()
            End Using
            ' The copied file of the new template is not covered by the database restore.
            File.Delete(Parameter.PfadGutachtenvorlagen & "Vorlage_Erste.docx")
        End Try
    End Sub

#End Region

    Private Function Logdatei() As String
        ' Reads the whole log each time, so entries from earlier tests are included.
        Return File.ReadAllText(Parameter.PfadLogateien & "\ZalleVan_logdatei.txt")
    End Function

    Private Shared Function Gruppe(PiListe As CheckedListBox, PiBezeichnung As String) As Integer
        ' Index of the first group with that name in the list items; -1 if absent, which
        ' SetItemChecked rejects.
        Return PiListe.Items.Cast(Of Diagnosegruppe).ToList.FindIndex(Function(g) g.DiagnosegruppeBezeichnung = PiBezeichnung)
    End Function

    ''' <summary>
    ''' Returns Nothing if no case reporter has the name and throws if several have it.
    ''' </summary>
    Private Shared Function Veranlasser(PiBezeichnung As String) As Gutachtenveranlasser
        Using db As New ZalleVanBenutzerContext
            Return db.Gutachtenveranlassers.SingleOrDefault(Function(v) v.GutachtenveranlasserBezeichnung = PiBezeichnung)
        End Using
    End Function

    Private Shared Function Fragestellungen(PiBezeichnung As String) As String()
        ' Throws if the case reporter does not exist, as Veranlasser then returns Nothing.
        Dim Id = Veranlasser(PiBezeichnung).GutachtenveranlasserId
        Using db As New ZalleVanBenutzerContext
            ' Sorting by GutachtenartId gives a stable order for array comparisons.
            Return db.Gutachtenveranlasserfragestellungs.Where(Function(f) f.GutachtenveranlasserId = Id).OrderBy(Function(f) f.GutachtenartId).Select(Function(f) f.GutachtenveranlasserFragestellungFragestellung).ToArray
        End Using
    End Function

    ''' <summary>
    ''' Returns Nothing when no template has the name; several matches throw.
    ''' </summary>
    Private Shared Function Vorlage(PiBezeichnung As String) As Vorlage
        Using db As New ZalleVanBenutzerContext
            Return db.Vorlages.SingleOrDefault(Function(v) v.VorlageBezeichnung = PiBezeichnung)
        End Using
    End Function

End Class

''' <summary>
''' Klickt einen Menüpunkt des Hauptfensters, der einen modalen Dialog öffnet, führt im Dialog nach dessen Load die Schritte
''' der Reihe nach aus (je einen pro Takt, nie während eine Meldung offen ist) und schließt ihn danach. Ein Fehler in einem
''' Schritt schließt den Dialog und wird nach dem Klick erneut geworfen.
''' </summary>
Public Module Dialog

    ''' <summary>
    ''' The menu item is passed as a selector, so it is read from the current main window when
    ''' clicked.
    ''' </summary>
    Public Sub Bedienen(PiMenuepunkt As Func(Of mdiHaupt, ToolStripMenuItem), PiDialog As Func(Of Form), ParamArray PiSchritte As Action())
        ' The instance is fetched before the click, so the Load handler sits on the form the menu
        ' will show.
        Dim Fenster = PiDialog()
        ' Queue order is the order the steps were passed in.
        Dim Schritte As New Queue(Of Action)(PiSchritte)
        ' Both flags are touched only in handlers on the UI thread, so no locking is needed.
        Dim Geladen, Beschaeftigt As Boolean
        Dim Fehler As Exception = Nothing
        Dim Laden As EventHandler = Sub() Geladen = True
        ' Attached before the click, so the first Load of this showing is not missed.
        AddHandler Fenster.Load, Laden
        ' Timer ticks are delivered by the dialog's message loop, so steps run while PerformClick
        ' below is still blocked.
        Using Uhr As New Timer With {.Interval = 100}
            AddHandler Uhr.Tick, Sub()
                                     ' Skips the tick while a step is running, before Load, or
                                     ' while a message box is open; a step that shows a message
                                     ' box pumps messages, which could otherwise run the next step
                                     ' inside it.
                                     If Beschaeftigt OrElse Not Geladen OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm") Then Return
                                     Beschaeftigt = True
                                     Try
                                         ' After a failing step no further step runs; the next
                                         ' tick closes the dialog.
                                         If Schritte.Count > 0 AndAlso Fehler Is Nothing Then
                                             ' One step per tick, so each step's effects are
                                             ' processed by the message loop before the next one.
                                             Schritte.Dequeue()()
                                         Else
                                             ' Stops the timer before closing, so no tick arrives
                                             ' on the closed form.
                                             Uhr.Stop()
                                             Fenster.Close()
                                         End If
                                     Catch ex As Exception
                                         ' The exception is kept rather than thrown, as a throw
                                         ' inside a tick would not reach the test.
                                         Fehler = ex
                                     Finally
                                         Beschaeftigt = False
                                     End Try
                                 End Sub
            ' Started before the click, because the click blocks until the dialog closes.
            Uhr.Start()
            PiMenuepunkt(My.MyProject.Forms.mdiHaupt).PerformClick()
        End Using
        ' The form instance can outlive this call; removing the handler keeps later calls from
        ' setting this call's flag.
        RemoveHandler Fenster.Load, Laden
        ' Wraps the stored exception so the failing step's error becomes the inner exception.
        If Fehler IsNot Nothing Then Throw New Exception("Schritt im Dialog fehlgeschlagen", Fehler)
    End Sub

End Module

''' <summary>
''' Beantwortet jeden Dateiauswahldialog (Monos DialogForm) mit der nächsten der gegebenen Dateien.
''' </summary>
Public Class Dateiauswahl
    Implements IDisposable

    ''' <summary>
    ''' Enabled on construction, so the dialogs are answered from the moment the object exists until
    ''' Dispose.
    ''' </summary>
    Private WithEvents Uhr As New Timer With {.Interval = 150, .Enabled = True}
    ''' <summary>
    ''' One path per expected file dialog; Dequeue on an empty queue throws
    ''' InvalidOperationException.
    ''' </summary>
    Private ReadOnly Dateien As Queue(Of String)

    Public Sub New(ParamArray PiDateien As String())
        Dateien = New Queue(Of String)(PiDateien)
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        ' Matches by type name and visibility; ToList copies the list, because clicking Open
        ' closes the form during the loop.
        For Each Fenster In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "DialogForm" AndAlso f.Visible).ToList
            Dim Steuerelemente = Alle(Fenster).ToList
            ' The first editable drop-down combo box gets the next path.
            Steuerelemente.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = Dateien.Dequeue()
            ' Ampersands are stripped, so a label with a mnemonic still matches "Open".
            Steuerelemente.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
        Next
    End Sub

    Private Shared Function Alle(PiSteuerelement As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth-first: each control, then all of its descendants.
        Return PiSteuerelement.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Alle(c)))
    End Function

    ''' <summary>
    ''' Stops the watching; queued paths not used are dropped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class

''' <summary>
''' Wartet auf das Fenster mit den Prüfungsergebnissen, merkt sich dessen Zeilen (Spalten mit ";" verbunden), exportiert sie
''' auf Wunsch und schließt es.
''' </summary>
Public Class Pruefungsergebnisse
    Implements IDisposable

    ''' <summary>
    ''' Polls for the result window from construction until Dispose.
    ''' </summary>
    Private WithEvents Uhr As New Timer With {.Interval = 150, .Enabled = True}
    ''' <summary>
    ''' Rows of every result window seen, in the order they appeared.
    ''' </summary>
    Public ReadOnly Zeilen As New List(Of String)
    ''' <summary>
    ''' When set, the export button is clicked before each window is closed.
    ''' </summary>
    Public Exportieren As Boolean

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        ' Only visible result windows count; ToList copies the list before windows are closed.
        For Each Fenster In Application.OpenForms.OfType(Of frmPruefungsergebnis).Where(Function(f) f.Visible).ToList
            ' Stops the timer while the export runs, so a tick during that click cannot handle the
            ' same window again.
            Uhr.Stop()
            ' Cell values are joined with ";" in column order; Nothing becomes an empty string.
            Zeilen.AddRange(Fenster.dgvPruefungsergebnisse.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(";", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))))
            If Exportieren Then Fenster.btnExport.PerformClick()
            Fenster.Close()
            ' Restarted after closing, so a later check can open another window.
            Uhr.Start()
        Next
    End Sub

    ''' <summary>
    ''' Disposing the timer ends the polling.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class
