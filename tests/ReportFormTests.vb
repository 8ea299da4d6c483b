Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ValdaRex_statisch

''' <summary>
''' Die Gutachtenformulare (§11, §13, §14, §99) so, wie mdiHaupt sie öffnet und ein Benutzer sie bedient: öffnen,
''' ausfüllen, prüfen, nach Word übertragen, speichern und laden. Jeder Test beginnt wie der Programmstart mit leerem
''' aktuellerdialoginhalt.
''' </summary>
Public Class ReportFormTests
    Implements IDisposable

    ''' <summary>
    ''' Program parameters, created anew for each test; the tests read the output folders
    ''' PfadGespeicherteRohgutachten and PfadGespeicherteDialogeingaben and the SoftwareVersion from
    ''' it.
    ''' </summary>
    Private ReadOnly Parameter As cProgrammParameter

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this constructor runs before each one. The
    ''' order matters: the entry assembly must be set before anything looks up forms, and the table
    ''' cleanup comes last so that it runs with the parameters already in place.
    ''' </summary>
    Public Sub New()
        ' The return value is not used here; later tests combine it with "Gespeicherte
        ' Dialogeingaben" to build the paths of saved dialog files.
        Testumgebung.Ordner()
        SetzeEinstiegsassembly()
        Parameter = New cProgrammParameter
        ' VB needs Call to invoke a method directly on a New expression. This cleanup is what
        ' gives each test the empty starting state described above.
        Call New cTools().TabellenAufraeumen()
    End Sub

    ''' <summary>Zurück zur Begrüßung und das Hauptfenster verbergen, wie die Starttests es hinterlassen.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The default instance is the same window object in every test, so whatever one test
        ' leaves on it carries into the next.
        Dim Haupt = My.MyProject.Forms.mdiHaupt
        ' The "new report" menu item replaces any open report form with the greeting form and
        ' disables saving, as Neues_Gutachten_fuehrt_zur_Begruessung_und_sperrt_das_Speichern
        ' checks.
        Haupt.NeuesGutachtenToolStripMenuItem.PerformClick()
        ' The window is hidden rather than closed so that the default instance survives;
        ' Hauptfenster shows it again when the next test needs it.
        Haupt.Hide()
    End Sub

#Region "Jobs"

    <Fact>
    Public Sub Gutachtenart_und_Begruessungsknopf_oeffnen_das_gefuellte_Formular()
        Using Meldung As New Meldungen
            Dim Haupt = Hauptfenster()
            Dim Formular = UeberGutachtenart("§99")
            ' Choosing a report type replaces the greeting, so exactly one MDI child remains, and
            ' it is the §99 form.
            Assert.Equal({"frmParagraph99"}, Haupt.MdiChildren.Select(Function(f) f.Name))
            ' The combo boxes and lists are filled from the test tables when the form opens; the
            ' exact entries and counts asserted here break if that data changes.
            Assert.Equal({"Frau", "Herr"}, Eintraege(Feld(Of ComboBox)(Formular, "comAnrede")))
            Assert.Equal({"Standardvorlage §99"}, Eintraege(Feld(Of ComboBox)(Formular, "comVorlage")))
            Assert.Equal({"Begutachtungsstelle Nord", "Begutachtungsstelle Süd"}, Eintraege(Feld(Of ComboBox)(Formular, "comBegutachtendeStelle")))
            Assert.Equal(2, Feld(Of ComboBox)(Formular, "comGutachtenVeranlasser").Items.Count)
            Assert.Equal(18, Feld(Of CheckedListBox)(Formular, "clbFahrerlaubnisKlassen").Items.Count)
            Assert.Equal({"Alles", "Innere Medizin", "Neurologie"}, Eintraege(Feld(Of ComboBox)(Formular, "comDiagnoseGruppe")))
            Assert.Equal(3, Feld(Of CheckedListBox)(Formular, "clbDiagnosen").Items.Count)
            ' The tooltip object belongs to frmHauptfenster, not to the §99 form, even though the
            ' text box it describes sits on the §99 form.
            Assert.Equal("Datum im Format TT.MM.JJJJ", My.MyProject.Forms.frmHauptfenster.tt_tooltip.GetToolTip(Feld(Of TextBox)(Formular, "txtGeburtsdatum")))
            ' A checkbox is stored as a WertId that points into Formularfeldwerts; the unchecked
            ' state resolves to the text "False".
            Assert.Equal("False", Wertbezeichnung(Inhalt("cbxLeistungstest").WertId))
            ' Saving is enabled once a report form is open, and the same menu item is disabled
            ' again after "new report".
            Assert.True(Haupt.GutachtenSpeichernToolStripMenuItem.Enabled)

            ' This is the second way into a form: go back to the greeting, then use its per-type
            ' button instead of the toolbar combo box.
            Haupt.NeuesGutachtenToolStripMenuItem.PerformClick()
            CType(Haupt.MdiChildren.OfType(Of frmBegruessung).Single.Controls("btnOeffne_frmParagraph13"), Button).PerformClick()
            Dim Paragraph13 = Haupt.MdiChildren.OfType(Of frmParagraph13).Single
            Assert.Equal({"Standardvorlage §13"}, Eintraege(Paragraph13.comVorlage))
            ' Meldung.Texte collects the messages shown during the test, so an empty list means
            ' opening the forms produced no message at all.
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Eingaben_landen_mit_ihren_abgeleiteten_Feldern_im_aktuellen_Dialoginhalt()
        Using Meldung As New Meldungen
            Dim Formular = UeberGutachtenart("§11")
            Waehle(Formular, "comAnrede", "Herr")
            ' Dates typed without leading zeros are stored as "15.06.1980", as the assertion on
            ' the dialog content below shows.
            Tippe(Formular, "txtGeburtsdatum", "15.6.1980")
            Tippe(Formular, "txtDatumAerztlicheBegutachtung", "3.2.2025")
            Tippe(Formular, "txtKlientenGewicht", "80")
            Tippe(Formular, "txtKlientenGroesse", "180")
            Waehle(Formular, "comGutachtenVeranlasser", "Fahrerlaubnisbehörde Südstadt")
            Klicke(Formular, "clbFahrerlaubnisKlassen", "B")
            Klicke(Formular, "clbFahrerlaubnisKlassen", "Fahrerlaubnis zur Fahrgastbeförderung")

            Assert.Equal("Mann", Feld(Of Label)(Formular, "lblGeschlecht").Text)
            Assert.Equal("Herr", Wertbezeichnung(Inhalt("comAnrede").WertId))
            ' Age comes from the birth date and the assessment date. 2025 − 1980 = 45, but 3
            ' February falls before the birthday on 15 June, so the result is 44. BMI is 80 / 1.8²
            ' = 24.69, stored with a comma as "24,7".
            Assert.Equal({"15.06.1980", "03.02.2025", "44", "24,7"}, {"txtGeburtsdatum", "txtDatumAerztlicheBegutachtung", "txtKlientenAlter", "txtBMI"}.Select(Function(n) Inhalt(n).Wert))
            Assert.Equal("44", Feld(Of TextBox)(Formular, "txtKlientenAlter").Text)
            ' A combo box stores the ID of the chosen value; choosing it also fills the question
            ' text checked on the next line.
            Assert.Equal(2, Inhalt("comGutachtenVeranlasser").WertId)
            Assert.StartsWith("Liegt eine Erkrankung vor", Inhalt("txtGutachterlicheFragestellung").Wert)
            ' Checked classes are stored as IDs, each followed by a comma, in the order they were
            ' clicked.
            Assert.Equal("5,17,", Inhalt("clbFahrerlaubnisKlassen").Wert)
            ' The passenger-transport entry appears in parentheses after the ordinary classes, and
            ' checking it also ticks cbxFahrgastBefoerderung.
            Assert.Equal("B (+Fahrerlaubnis zur Fahrgastbeförderung)", Feld(Of Label)(Formular, "lblFahrerlaubnisKlassen").Text)
            Assert.True(Feld(Of CheckBox)(Formular, "cbxFahrgastBefoerderung").Checked)
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Theory>
    <InlineData("§11", "frmParagraph11")>
    <InlineData("§13", "frmParagraph13")>
    <InlineData("§14", "frmParagraph14")>
    <InlineData("§99", "frmParagraph99")>
    Public Sub Gutachten_erstellen_fuellt_die_Vorlage_in_Gespeicherte_Rohgutachten(Gutachtenart As String, Formname As String)
        ' "frmParagraph" has 12 characters, so Substring(12) yields "11", "13" and so on. Each
        ' case therefore gets its own surname, and the file search below finds exactly one
        ' document.
        Dim Nachname = "Roh" & Formname.Substring(12)
        ' Answering No to the question whether to save the dialog data produces the "not saved"
        ' message asserted at the end.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
            Dim Formular = UeberGutachtenart(Gutachtenart)
            FuellePflichtfelder(Formular, Nachname)
            Feld(Of Button)(Formular, "btnGutachtenErstellen").PerformClick()

            ' The generated document is read as plain text, so the assertions see the filled
            ' template lines separated by vbLf.
            Dim Gutachten = File.ReadAllText(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, $"*_{Nachname}_Erika.docx").Single)
            ' The stored date "01.02.1960" is used, and "Bewerber" appears as "Bewerberin" because
            ' the salutation is Frau.
            Assert.StartsWith($"Gutachten nach {Gutachtenart}{vbLf}Frau Erika {Nachname}, geb. 01.02.1960, Weg 1, 12345 Nordstadt (Nr. K-7){vbLf}Bewerberin{vbLf}", Gutachten)
            Assert.Contains("Erstellt von der Gutachter", Gutachten)
            ' No '#' left means every #mark# in the template was replaced.
            Assert.DoesNotContain("#", Gutachten)
            ' The §14 template has no #leistungstest# mark, as the bookmark-list test confirms, so
            ' only the other types carry this sentence.
            If Gutachtenart <> "§14" Then Assert.Contains("Ein Leistungstest wurde nicht durchgeführt.", Gutachten)
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Die Dialogdaten werden nicht gespeichert."))
            ' The main window must be enabled again once creation has finished.
            Assert.True(Hauptfenster().Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Nach_Wechsel_der_Gutachtenart_erbt_der_zweite_Klient_nichts_vom_ersten()
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
            Dim Erstes = UeberGutachtenart("§11")
            FuellePflichtfelder(Erstes, "Erstklient")
            Feld(Of Button)(Erstes, "btnGutachtenErstellen").PerformClick()
            Assert.Single(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Erstklient_Erika.docx"))

            ' Switching the report type opens a fresh §13 form. The dialog content must not keep
            ' the first client's values.
            Dim Zweites = UeberGutachtenart("§13")
            Feld(Of ComboBox)(Zweites, "comVorlage").SelectedIndex = 0
            Waehle(Zweites, "comAnrede", "Herr")
            ' Only some of the required fields are filled, so the later check fails and no
            ' document is written.
            For Each Eingabe In {"txtVorname=Max", "txtGeburtsdatum=3.4.1970", "txtStrasse=Gasse 2"}
                Tippe(Zweites, Eingabe.Split("="c)(0), Eingabe.Split("="c)(1))
            Next
            ' Each snapshot row is "Name|WertId|Wert"; none of the first client's surname, first
            ' name, postcode, town or client number may appear in any row.
            Assert.DoesNotContain(Dialoginhalt(), Function(z) {"Erstklient", "Erika", "12345", "Nordstadt", "K-7"}.Any(Function(w) z.Contains(w)))
            Feld(Of Button)(Zweites, "btnGutachtenErstellen").PerformClick()

            ' A failed check opens frmPruefungsergebnis as a separate window, not an MDI child. It
            ' must be closed so that later Single lookups on OpenForms find only their own window.
            Application.OpenForms.OfType(Of frmPruefungsergebnis).Single.Close()
            Assert.Empty(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Max.docx"))
        End Using
    End Sub

    <Fact>
    Public Sub Befunde_der_Vorpruefung_zeigt_das_Pruefungsergebnis_und_der_Export_schreibt_die_CSV()
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
            Dim Haupt = Hauptfenster()
            Dim Formular = UeberGutachtenart("§14")
            ' Anrede:=Nothing leaves comAnrede unselected, which is the finding this test expects.
            FuellePflichtfelder(Formular, "Befund", Anrede:=Nothing)
            ' The private handler btnWord_Click is called by reflection with btnWord as its
            ' sender, the same as clicking that toolbar button.
            Haupt.GetType.GetMethod("btnWord_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Haupt, {Haupt.btnWord, EventArgs.Empty})

            Dim Ergebnis = Application.OpenForms.OfType(Of frmPruefungsergebnis).Single
            ' Try/Finally closes the result window even when an assertion fails, so it cannot leak
            ' into other tests.
            Try
                Assert.Empty(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Befund_Erika.docx"))
                Ergebnis.btnExport.PerformClick()
            Finally
                Ergebnis.Close()
            End Try
            ' Several CSV files can build up in the folder; ordering the paths and taking the last
            ' picks the one that sorts highest.
            Dim Zeilen = File.ReadAllLines(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_prüfungsergebnisse.csv").OrderBy(Function(d) d).Last)
            ' A missing salutation is reported twice, once as an unselected combo box and once as
            ' the empty #anrede# mark. #inhaberbewerber# is empty too, although comInhaberBewerber
            ' was set.
            Assert.Equal({"Pruefungsname;Meldungstext",
                          "PruefungIstComboboxItemAusgewaehlt;Es ist keine Anrede ausgewählt (comAnrede)",
                          "PruefungIstFeldGefuellt;Keine Daten für Textmarke #anrede# hinterlegt.",
                          "PruefungIstFeldGefuellt;Keine Daten für Textmarke #inhaberbewerber# hinterlegt."}, Zeilen)
            ' The message after the export names the CSV file it wrote.
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("_prüfungsergebnisse.csv"))
        End Using
    End Sub

    <Fact>
    Public Sub Speichern_und_Laden_bringen_Formular_und_Dialoginhalt_zurueck()
        Using Meldung As New Meldungen
            Dim Haupt = Hauptfenster()
            Dim Formular = UeberGutachtenart("§11")
            Waehle(Formular, "comAnrede", "Frau")
            Tippe(Formular, "txtNachname", "Berger")
            Tippe(Formular, "txtVorname", "Anna")
            Klicke(Formular, "clbFahrerlaubnisKlassen", "B")
            Feld(Of CheckBox)(Formular, "cbxWeitereUntersuchungen").Checked = True
            Dim Reiter = Feld(Of TabControl)(Formular, "tabcHaupt")
            ' The save must leave the selected tab as it is, which is checked after the save.
            Reiter.SelectedIndex = 1
            ' The suggested file name is built from today's date in yyyyMMdd form, the surname and
            ' the first name.
            Dim Datei = Path.Combine(Testumgebung.Ordner(), "Gespeicherte Dialogeingaben", $"{Now:yyyyMMdd}_Berger_Anna.xml")
            ' Dateiauswahl(Nothing) accepts the name the save dialog suggests without typing a
            ' path.
            Using New Dateiauswahl(Nothing)
                Haupt.GutachtenSpeichernToolStripMenuItem.PerformClick()
            End Using
            Assert.True(File.Exists(Datei))
            Assert.Equal(1, Reiter.SelectedIndex)
            Dim Gespeichert = Dialoginhalt()

            ' The surname is changed after saving, so the value checked after loading can only
            ' come from the file.
            Tippe(Formular, "txtNachname", "Anders")
            Using New Dateiauswahl(Datei)
                Haupt.GutachtenÖffnenToolStripMenuItem.PerformClick()
            End Using
            ' Loading closes the old form and creates a new instance of the same type.
            Dim Geladen = Haupt.MdiChildren.OfType(Of frmParagraph11).Single
            Assert.NotSame(Formular, Geladen)
            ' A control's Visible is True only while its tab page is shown, so the tab is brought
            ' to the front before the checks.
            Feld(Of TabControl)(Geladen, "tabcHaupt").SelectedIndex = 1
            Assert.Equal({"Berger", "Anna"}, {Feld(Of TextBox)(Geladen, "txtNachname").Text, Feld(Of TextBox)(Geladen, "txtVorname").Text})
            Assert.True(Feld(Of TextBox)(Geladen, "txtNachname").Visible)
            ' The free-text box for other classes stays hidden because "sonstige" was not among
            ' the saved checked classes.
            Assert.False(Feld(Of TextBox)(Geladen, "txtFahrerlaubnisKlassenSonstige").Visible)
            Assert.Equal("Frau", Feld(Of Label)(Geladen, "lblGeschlecht").Text)
            Dim Klassen = Feld(Of CheckedListBox)(Geladen, "clbFahrerlaubnisKlassen")
            Assert.Equal({"B"}, Klassen.CheckedItems.Cast(Of Object).Select(Function(i) Klassen.GetItemText(i)))
            ' The group box for further examinations is on a different tab and is shown because
            ' the saved checkbox was checked.
            Feld(Of TabControl)(Geladen, "tabcHaupt").SelectedIndex = 6
            Assert.True(Feld(Of GroupBox)(Geladen, "grp_weitereuntersuchungen").Visible)
            ' The whole dialog content equals the snapshot taken before the surname was changed,
            ' so loading also reset the stored surname.
            Assert.Equal(Gespeichert, Dialoginhalt())
            ' The save confirmation is the only message in the whole round trip.
            Assert.Contains("Das Speichern der Dialogdaten war erfolgreich.", Meldung.Texte.Single)
        End Using
    End Sub

    <Fact>
    Public Sub Neues_Gutachten_fuehrt_zur_Begruessung_und_sperrt_das_Speichern()
        Using Meldung As New Meldungen
            Dim Haupt = Hauptfenster()
            UeberGutachtenart("§13")
            Haupt.NeuesGutachtenToolStripMenuItem.PerformClick()
            ' Only the greeting remains, and saving is locked without a report form.
            Assert.Equal({"frmBegruessung"}, Haupt.MdiChildren.Select(Function(f) f.Name))
            Assert.False(Haupt.GutachtenSpeichernToolStripMenuItem.Enabled)
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Textmarken_Musterdokument_listet_die_Textmarken_der_offenen_Gutachtenart()
        Using Meldung As New Meldungen
            Dim Haupt = Hauptfenster()
            Haupt.NeuesGutachtenToolStripMenuItem.PerformClick()
            ' With no report type open, the bookmark list refuses to run and shows a single
            ' message.
            Haupt.TextmarkenMusterdokumentToolStripMenuItem.PerformClick()
            Assert.Contains("Bitte wählen Sie eine Gutachtenart aus", Meldung.Texte.Single)

            UeberGutachtenart("§14")
            Haupt.TextmarkenMusterdokumentToolStripMenuItem.PerformClick()
            ' The file name ends in a wildcard, so repeated runs on the same day can match several
            ' files; the last one is taken.
            Dim Muster = File.ReadAllLines(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, $"{Now:yyyyMMdd}_Textmarken_frmParagraph14*.docx").Last)
            Assert.Equal("Textmarken der Gutachtenart §14", Muster(0))
            ' Each line pairs a mark with the name of the field that fills it, separated by a tab.
            Assert.Contains("#anrede#" & vbTab & "comAnrede", Muster)
            Assert.Contains("#gutachter_DerDie#", Muster)
            Assert.DoesNotContain(Muster, Function(z) z.StartsWith("#leistungstest#"))
            ' The second click adds no message, so the only one is the earlier refusal.
            Assert.Single(Meldung.Texte)
        End Using
    End Sub

#End Region

#Region "Regeln, Zweige und Fehlerwege"

    <Fact>
    Public Sub Sonstige_Fahrerlaubnisklassen_nehmen_den_Freitext_auf_und_geben_ihn_wieder_frei()
        Using Meldung As New Meldungen
            Dim Formular = UeberGutachtenart("§13")
            Dim Freitext = Feld(Of TextBox)(Formular, "txtFahrerlaubnisKlassenSonstige")
            ' Checking "sonstige" shows the free-text box.
            Klicke(Formular, "clbFahrerlaubnisKlassen", "sonstige Fahrerlaubnisklassen")
            Assert.True(Freitext.Visible)
            Tippe(Formular, "txtFahrerlaubnisKlassenSonstige", "Traktor")
            ' The free text appears in the label in place of the "sonstige" entry itself.
            Assert.Equal("Traktor", Feld(Of Label)(Formular, "lblFahrerlaubnisKlassen").Text)

            ' Mit der Leertaste umgeschaltet: es folgt kein MouseUp, nur KeyUp.
            Dim Liste = Feld(Of CheckedListBox)(Formular, "clbFahrerlaubnisKlassen")
            Liste.SelectedIndex = Array.IndexOf(Eintraege(Liste), "B")
            Liste.SetItemChecked(Liste.SelectedIndex, True)
            Ausloesen(Liste, "KeyUp", New KeyEventArgs(Keys.Space))
            ' Ordinary classes come first and the free text last, joined by ", ".
            Assert.Equal("B, Traktor", Feld(Of Label)(Formular, "lblFahrerlaubnisKlassen").Text)

            ' Unchecking "sonstige" hides the box, clears its text and stored value, and leaves
            ' only B's ID.
            Klicke(Formular, "clbFahrerlaubnisKlassen", "sonstige Fahrerlaubnisklassen")
            Assert.False(Freitext.Visible)
            Assert.Equal("", Freitext.Text)
            Assert.Equal("", Inhalt("txtFahrerlaubnisKlassenSonstige").Wert)
            Assert.Equal("5,", Inhalt("clbFahrerlaubnisKlassen").Wert)
            Assert.Equal("B", Feld(Of Label)(Formular, "lblFahrerlaubnisKlassen").Text)
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Diagnosen_folgen_Gruppe_und_Suchbegriff_und_fuellen_das_Diagnosenlabel()
        Using Meldung As New Meldungen
            Dim Formular = UeberGutachtenart("§99")
            Dim Liste = Feld(Of CheckedListBox)(Formular, "clbDiagnosen")
            Waehle(Formular, "comDiagnoseGruppe", "Neurologie")
            ' The group filter narrows the list to the diagnoses of that group.
            Assert.Equal({"Epilepsie (Anfall)"}, Eintraege(Liste))
            Klicke(Formular, "clbDiagnosen", "Epilepsie (Anfall)")
            Waehle(Formular, "comDiagnoseGruppe", "Innere Medizin")
            ' The search term "ZUCK" matches "(Zucker)", so matching ignores case.
            Tippe(Formular, "txtSuchbegriff", "ZUCK")
            Assert.Equal({"Diabetes mellitus (Zucker)"}, Eintraege(Liste))
            Klicke(Formular, "clbDiagnosen", "Diabetes mellitus (Zucker)")
            ' Diagnosis IDs are appended in click order, each followed by a comma.
            Assert.Equal("3,1,", Inhalt("clbDiagnosen").Wert)
            ' The label lists each checked diagnosis on its own line, without the part in
            ' parentheses.
            Assert.Equal($"Diagnosen:{vbNewLine}Epilepsie{vbNewLine}Diabetes mellitus", Feld(Of Label)(Formular, "lblDiagnosen").Text.TrimEnd())

            Tippe(Formular, "txtSuchbegriff", "")
            Waehle(Formular, "comDiagnoseGruppe", "Alles")
            ' After the filters are reset, both diagnoses are still checked, so filtering does not
            ' lose checks.
            Assert.Equal({"Diabetes mellitus (Zucker)", "Epilepsie (Anfall)"}, Liste.CheckedItems.Cast(Of Object).Select(Function(i) Liste.GetItemText(i)))
            ' cDialogs eigener Weg für clbDiagnosen (cDiagnose.SetzeDiagnosen) setzt das Label in der Registerkarte.
            Liste.SelectedIndex = 2
            Liste.SetItemChecked(2, False)
            ' Calls the generic update directly for the list, instead of the mouse path used by
            ' Klicke.
            Call New cTools().AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Liste)
            ' Index 2 in the "Alles" list is the epilepsy entry, so only "1," remains.
            Assert.Equal("1,", Inhalt("clbDiagnosen").Wert)
            ' Eine ID, die in einer anderen steckt (3 in 13), zählt auf beiden Wegen für sich.
            Dim Dreizehn As New ModelsBenutzer.Diagnose With {.DiagnoseId = 13, .DiagnoseBezeichnung = "Tremor", .DiagnoseDiagnosedateiname = "Tremor.docx"}
            Using db As New ModelsBenutzer.ZalleVanBenutzerContext
                db.Diagnoses.Add(Dreizehn)
                db.SaveChanges()
            End Using
            Try
                Using db As New Models.ZalleVanProgrammContext
                    ' Writes the stored value directly, so that "13," comes before the 3 that is
                    ' checked next.
                    db.Aktuellerdialoginhalts.Single(Function(a) a.FormularfeldName = "clbDiagnosen").FormularfeldwertWert = "13,1,"
                    db.SaveChanges()
                End Using
                Liste.SetItemChecked(2, True)
                Call New cTools().AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Liste)
                ' Checking ID 3 appends "3," instead of treating it as already present inside
                ' "13,".
                Assert.Equal("13,1,3,", Inhalt("clbDiagnosen").Wert)
                Liste.SetItemChecked(2, False)
                Call New cTools().AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Liste)
                ' Unchecking removes only "3," and leaves "13," intact.
                Assert.Equal("13,1,", Inhalt("clbDiagnosen").Wert)
                Klicke(Formular, "clbDiagnosen", "Epilepsie (Anfall)")
                ' Ein Klick unter die Einträge ändert kein Häkchen und fügt nichts doppelt an.
                Ausloesen(Liste, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 200, 0))
                ' The value after the click below the entries equals the one from the preceding
                ' real click, so nothing was added twice.
                Assert.Equal("13,1,3,", Inhalt("clbDiagnosen").Wert)
                Klicke(Formular, "clbDiagnosen", "Epilepsie (Anfall)")
                Assert.Equal("13,1,", Inhalt("clbDiagnosen").Wert)
            Finally
                ' The extra row must go, because other tests expect exactly three diagnoses.
                Using db As New ModelsBenutzer.ZalleVanBenutzerContext
                    db.Diagnoses.Remove(Dreizehn)
                    db.SaveChanges()
                End Using
            End Try
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Ungueltiges_Datum_und_unvollstaendige_Masse_ergeben_keine_Werte()
        Using Meldung As New Meldungen
            Dim Formular = UeberGutachtenart("§13")
            ' The assessment date is set first, so an age could be computed if the birth date were
            ' valid.
            Tippe(Formular, "txtDatumAerztlicheBegutachtung", "3.2.2025")
            Tippe(Formular, "txtGeburtsdatum", "gestern")
            ' An unreadable date produces one message and clears both the field and its stored
            ' value, so the age stays empty.
            Assert.Contains("kein Datumswert", Meldung.Texte.Single)
            Assert.Equal("", Feld(Of TextBox)(Formular, "txtGeburtsdatum").Text)
            Assert.Equal("", Inhalt("txtGeburtsdatum").Wert)
            Assert.Equal("", Feld(Of TextBox)(Formular, "txtKlientenAlter").Text)

            Tippe(Formular, "txtKlientenGewicht", "80kg")
            Tippe(Formular, "txtKlientenGroesse", "180")
            ' With a non-numeric weight, the BMI field keeps the value "BMI" instead of a number.
            Assert.Equal("BMI", Inhalt("txtBMI").Wert)
            ' The bad weight adds no second message.
            Assert.Single(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Erstellen_mit_Ja_speichert_erst_die_Eingaben_und_Abbrechen_bricht_ab()
        ' Answering Cancel to the save question aborts creation, with a message and no files at
        ' all.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Cancel}
            Dim Formular = UeberGutachtenart("§13")
            FuellePflichtfelder(Formular, "Abbruch")
            Feld(Of CheckBox)(Formular, "cbxWeitereUntersuchungen").Checked = True
            Feld(Of CheckBox)(Formular, "cbxLeistungstest").Checked = True
            Feld(Of Button)(Formular, "btnGutachtenErstellen").PerformClick()
            Assert.Contains("werden abgebrochen", Meldung.Texte.Last)
            Assert.Empty(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Abbruch_*"))

            ' With Yes, the dialog data is saved through the save dialog first, which Dateiauswahl
            ' confirms, and then the document is created.
            Meldung.Antwort = DialogResult.Yes
            Using New Dateiauswahl(Nothing)
                Feld(Of Button)(Formular, "btnGutachtenErstellen").PerformClick()
            End Using
            Assert.True(File.Exists(Path.Combine(Parameter.PfadGespeicherteDialogeingaben, $"{Now:yyyyMMdd}_Abbruch_Erika.xml")))
            Dim Gutachten = File.ReadAllText(Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Abbruch_Erika.docx").Single)
            ' The checked performance test adds its sentence, which uses the salutation and the
            ' surname.
            Assert.Contains("Frau Abbruch hat einen Leistungstest absolviert; die Ergebnisse liegen im Normbereich.", Gutachten)
        End Using
    End Sub

    <Fact>
    Public Sub Laden_fragt_bei_abweichender_Version_und_Nein_laesst_das_Formular_stehen()
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
            Dim Haupt = Hauptfenster()
            Dim Formular = UeberGutachtenart("§14")
            Tippe(Formular, "txtNachname", "Alt")
            Dim Datei = Path.Combine(Testumgebung.Ordner(), "Gespeicherte Dialogeingaben", "alte_Version.xml")
            Dim Fehler As New cFehler
            ' Writes the form straight to a file, without going through the menu.
            Call New cXML().SchreibeXML2(Formular, Datei, Fehler)
            ' Rewrites the version attribute so the file looks as if an older program version
            ' wrote it.
            File.WriteAllText(Datei, File.ReadAllText(Datei).Replace($"version=""{Parameter.SoftwareVersion}""", "version=""0.9.0.0"""))
            ' The change after writing shows whether loading replaced anything.
            Tippe(Formular, "txtNachname", "Neu")

            Using New Dateiauswahl(Datei)
                Haupt.GutachtenÖffnenToolStripMenuItem.PerformClick()
            End Using
            ' Loading asks about the different version; the answer No keeps the open form as it
            ' is.
            Assert.Contains("mit der Version 0.9.0.0 erstellt", Meldung.Texte.Single)
            Assert.Same(Formular, Haupt.MdiChildren.Single)
            ' The stored content still holds the value typed after the file was written.
            Assert.Equal("Neu", Inhalt("txtNachname").Wert)
        End Using
    End Sub

#End Region

#Region "Hilfen"

    ''' <summary>
    ''' These are Mono embedding functions resolved inside the running process through "__Internal",
    ''' so this helper works only under the Mono runtime.
    ''' </summary>
    <DllImport("__Internal")>
    Private Shared Function mono_domain_get() As IntPtr
    End Function
    <DllImport("__Internal")>
    Private Shared Function mono_get_string_class() As IntPtr
    End Function
    <DllImport("__Internal")>
    Private Shared Function mono_array_new(Domaene As IntPtr, Klasse As IntPtr, Anzahl As UIntPtr) As IntPtr
    End Function
    <DllImport("__Internal")>
    Private Shared Function mono_runtime_exec_main(Methode As IntPtr, Argumente As IntPtr, Ausnahme As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Das Programm sucht seine Formulare in Assembly.GetEntryAssembly. Die AppDomain des Test-Runners hat keine
    ''' Einstiegsassembly; Mono setzt sie beim ersten Main-Aufruf einer Domain auf dessen Assembly. Das geschieht hier
    ''' mit einer harmlosen Methode von ZalleVan (dem Getter von DebugModus).
    ''' </summary>
    Private Shared Sub SetzeEinstiegsassembly()
        ' Nothing to do when the runner already has an entry assembly; this also keeps later
        ' constructions cheap.
        If Assembly.GetEntryAssembly() IsNot Nothing Then Return
        ' A pointer-sized buffer passed as the exception slot of the call, freed right afterwards.
        Dim Ausnahme = Marshal.AllocHGlobal(IntPtr.Size)
        ' Runs the getter through the runtime's Main entry with an empty string array as its
        ' arguments, which makes Mono record that getter's assembly as the entry assembly.
        mono_runtime_exec_main(GetType(cProgrammParameter).GetProperty("DebugModus").GetGetMethod.MethodHandle.Value,
                               mono_array_new(mono_domain_get(), mono_get_string_class(), UIntPtr.Zero), Ausnahme)
        Marshal.FreeHGlobal(Ausnahme)
        ' If the trick failed, the constructor stops here with a clear assertion instead of a
        ' later failure to find forms.
        Assert.Equal("ZalleVan", Assembly.GetEntryAssembly().GetName.Name)
    End Sub

    Private Shared Function Hauptfenster() As mdiHaupt
        Dim Haupt = My.MyProject.Forms.mdiHaupt
        ' The toolbar combo box is filled only once, when it is still empty.
        If Haupt.comGutachtenart.Items.Count = 0 Then Call New cVorlage().BefuelleComboboxGutachtenart(Haupt.comGutachtenart)
        ' The window is shown again if Dispose of the previous test hid it.
        If Not Haupt.Visible Then Haupt.Show()
        Return Haupt
    End Function

    ''' <summary>Wählt die Gutachtenart in der Werkzeugleiste von mdiHaupt und gibt das geöffnete Formular zurück.</summary>
    Private Shared Function UeberGutachtenart(Bezeichnung As String) As Form
        Dim Auswahl = Hauptfenster().comGutachtenart
        ' Assigning the item that is already selected raises no change event, so the combo box
        ' first moves to the next index (with 4 items, index 3 wraps to 0) and then back, which
        ' makes the form open.
        If CStr(Auswahl.SelectedItem) = Bezeichnung Then Auswahl.SelectedIndex = (Auswahl.SelectedIndex + 1) Mod Auswahl.Items.Count
        Auswahl.SelectedItem = Bezeichnung
        ' Single asserts that exactly one MDI child is open after the switch.
        Return Hauptfenster().MdiChildren.Single
    End Function

    ''' <summary>Holt das Steuerelement und bringt seine Registerkarte nach vorn, wie der Benutzer es täte.</summary>
    Private Shared Function Feld(Of T As Control)(Formular As Form, Name As String) As T
        ' The search includes nested containers; Single throws if the name is missing or appears
        ' twice.
        Dim Steuerelement = Formular.Controls.Find(Name, True).Single
        Dim Karte = Steuerelement
        ' Walks up the parents to the nearest TabPage, or to Nothing when the control is on no
        ' tab.
        Do Until Karte Is Nothing OrElse TypeOf Karte Is TabPage
            Karte = Karte.Parent
        Loop
        ' The parent of a TabPage is its TabControl; selecting the page makes Visible checks and
        ' tab-dependent handlers see the control as shown.
        If Karte IsNot Nothing Then CType(Karte.Parent, TabControl).SelectedTab = CType(Karte, TabPage)
        Return CType(Steuerelement, T)
    End Function

    Private Shared Function Eintraege(Liste As ListControl) As String()
        ' ComboBox and ListBox each have their own Items collection; CheckedListBox counts as a
        ' ListBox, and any other ListControl would fail the cast.
        Dim Elemente = If(TypeOf Liste Is ComboBox, CType(Liste, ComboBox).Items.Cast(Of Object), CType(Liste, ListBox).Items.Cast(Of Object))
        ' GetItemText gives the displayed text, including for bound items.
        Return Elemente.Select(Function(i) Liste.GetItemText(i)).ToArray
    End Function

    Private Shared Sub Ausloesen(Steuerelement As Control, Ereignis As String, Argumente As EventArgs)
        ' Calls the protected OnLeave, OnKeyUp or OnMouseUp method by reflection, which raises the
        ' event to the form's handlers as real input would.
        GetType(Control).GetMethod("On" & Ereignis, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Steuerelement, {Argumente})
    End Sub

    ''' <summary>Text eingeben und das Feld verlassen.</summary>
    Private Shared Sub Tippe(Formular As Form, Name As String, Text As String)
        Dim Textfeld = Feld(Of TextBox)(Formular, Name)
        Textfeld.Text = Text
        ' Handlers that react when the field is left see the new text, including those that derive
        ' other values from it.
        Ausloesen(Textfeld, "Leave", EventArgs.Empty)
    End Sub

    Private Shared Sub Waehle(Formular As Form, Name As String, Eintrag As String)
        Dim Auswahl = Feld(Of ComboBox)(Formular, Name)
        ' An entry that is not found gives −1, which clears the selection instead of throwing.
        Auswahl.SelectedIndex = Array.IndexOf(Eintraege(Auswahl), Eintrag)
    End Sub

    ''' <summary>Ein Klick auf einen Eintrag einer CheckedListBox: auswählen, Haken umschalten, Maustaste loslassen.</summary>
    Private Shared Sub Klicke(Formular As Form, Name As String, Eintrag As String)
        Dim Liste = Feld(Of CheckedListBox)(Formular, Name)
        Liste.SelectedIndex = Array.IndexOf(Eintraege(Liste), Eintrag)
        ' Toggles the check, so clicking the same entry twice unchecks it again.
        Liste.SetItemChecked(Liste.SelectedIndex, Not Liste.GetItemChecked(Liste.SelectedIndex))
        ' The point (5,5) lies inside the top rows of the list; the diagnosis test uses y = 200
        ' for a click below the entries.
        Ausloesen(Liste, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>Alles, was die Vorprüfung für die Vorlagen verlangt; ohne Anrede bleibt die Anrede ungewählt.</summary>
    Private Shared Sub FuellePflichtfelder(Formular As Form, Nachname As String, Optional Anrede As String = "Frau")
        ' Picks the first template, since report creation needs one.
        Feld(Of ComboBox)(Formular, "comVorlage").SelectedIndex = 0
        If Anrede IsNot Nothing Then Waehle(Formular, "comAnrede", Anrede)
        Waehle(Formular, "comInhaberBewerber", "Bewerber")
        ' Each pair is split at '=', so the values must not contain '='.
        For Each Eingabe In {"txtNachname=" & Nachname, "txtVorname=Erika", "txtGeburtsdatum=1.2.1960", "txtStrasse=Weg 1", "txtPLZ=12345", "txtOrt=Nordstadt", "txtKlientenNummer=K-7"}
            Tippe(Formular, Eingabe.Split("="c)(0), Eingabe.Split("="c)(1))
        Next
    End Sub

    Private Shared Function Inhalt(Feldname As String) As (WertId As Long?, Wert As String)
        Using db As New Models.ZalleVanProgrammContext
            ' Single throws if the field has no row, or more than one, in the current dialog
            ' content.
            Dim Zeile = db.Aktuellerdialoginhalts.Single(Function(a) a.FormularfeldName = Feldname)
            Return (Zeile.FormularfeldwertId, Zeile.FormularfeldwertWert)
        End Using
    End Function

    Private Shared Function Dialoginhalt() As String()
        Using db As New Models.ZalleVanProgrammContext
            ' Ordered by field ID so that two snapshots compare element by element; ToList fetches
            ' the rows first, so the string formatting runs in memory.
            Return db.Aktuellerdialoginhalts.OrderBy(Function(a) a.FormularfeldId).ToList.
                Select(Function(a) $"{a.FormularfeldName}|{a.FormularfeldwertId}|{a.FormularfeldwertWert}").ToArray
        End Using
    End Function

    Private Shared Function Wertbezeichnung(WertId As Long?) As String
        Using db As New Models.ZalleVanProgrammContext
            ' WertId.Value throws if the field holds no value ID.
            Return db.Formularfeldwerts.Single(Function(w) w.FormularfeldwertId = WertId.Value).FormularfeldwertWert
        End Using
    End Function

    ''' <summary>
    ''' Beantwortet Monos Datei-Dialog (Speichern oder Öffnen): trägt den Pfad ein, sofern einer gegeben ist, und
    ''' bestätigt den vorgeschlagenen oder eingetragenen Dateinamen.
    ''' </summary>
    Private Class Dateiauswahl
        Implements IDisposable

        ''' <summary>
        ''' A Windows Forms timer that runs from construction. Its ticks keep arriving during the
        ''' modal file dialog's message loop, which is what lets it operate the dialog.
        ''' </summary>
        Private WithEvents Uhr As New Timer With {.Interval = 150, .Enabled = True}
        Private ReadOnly Pfad As String

        Public Sub New(PiPfad As String)
            Pfad = PiPfad
        End Sub

        Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
            ' Mono's file dialog is found by its type name; ToList copies the list because
            ' accepting closes the dialog and changes OpenForms.
            For Each Fenster In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "DialogForm").ToList
                ' The file name box is the first combo box of exactly the ComboBox type with an
                ' editable DropDown style.
                If Pfad IsNot Nothing Then Fenster.Controls.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = Pfad
                ' Clicks the accept button, confirming the path just entered or the suggested
                ' name.
                CType(Fenster.AcceptButton, Button).PerformClick()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Stops the timer so that it cannot act on dialogs opened after this Using block.
            Uhr.Dispose()
        End Sub
    End Class

#End Region

End Class
