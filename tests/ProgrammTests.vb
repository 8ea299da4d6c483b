Imports System.Reflection
Imports ValdaRex_statisch

''' <summary>
''' Logfenster und Logtabelle, Info, Programmeinstellungen und Gutachterdaten, Ordner und Handbuch, Beenden, Registrierung.
''' </summary>
Public Class ProgrammTests

    ''' <summary>
    ''' xUnit builds a new instance for each fact, so this prepares the test folder before every
    ''' test; the same call later supplies the folder paths that the assertions expect.
    ''' </summary>
    Public Sub New()
        Testumgebung.Ordner()
    End Sub

    <Fact>
    Public Sub Loggen_schreibt_Logdatei_und_Logtabelle_und_das_Logfenster_zeigt_und_exportiert_sie()
        ' The "N" format gives 32 hex digits without hyphens, so the text is unique to this run
        ' and the Contains filters below match only the two rows written here.
        Dim Parameter As New cProgrammParameter, Log As New cLoggen, Text = "Eintrag " & Guid.NewGuid.ToString("N")
        ' Must run before anything starts the explorer, because it sets PATH and the environment
        ' variable the launched programs read.
        Dim Geoeffnet = GeoeffnetDatei()
        ' Every question is answered Yes, including the later offer to open the log folder, which
        ' is what produces the explorer line checked at the end.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}
            Log.Loggen(Text, "Probe", "Info", "FL", "Test")
            Log.Loggen(Text & " falsch", "Probe", "F")
            ' The log file line is expected to carry the type, the fully qualified procedure name
            ' and the last argument as a "Test: " prefix before the text, ending in CRLF.
            Assert.Contains($";Info;ValdaRex_statisch.ProgrammTests.Probe;Test: {Text}{vbCrLf}", File.ReadAllText(Parameter.PfadLogateien & "ZalleVan_logdatei.txt"))
            ' The status list and the main window's status label are expected to show the bare
            ' text, without the prefix.
            Assert.Equal(Text, My.MyProject.Forms.frmStatus.lstStatus.Items.Cast(Of String).Last)
            Assert.Equal(Text, My.MyProject.Forms.mdiHaupt.lblStatus.Text)
            ' The second call uses type "F" and is expected to raise exactly one message reading
            ' "Fehler: " plus its text.
            Assert.Single(Meldung.Texte, Function(t) t.Contains($"Fehler: {Text} falsch"))
            Dim Eintraege As Models.Logtabelle()
            Using Db As New Models.ZalleVanProgrammContext
                ' Ordering by id puts the Info entry first and the "F" entry second, which the
                ' index-based assertions below rely on.
                Eintraege = Db.Logtabelles.Where(Function(l) l.LogtabelleMeldungstext.Contains(Text)).OrderBy(Function(l) l.LogtabelleId).ToArray
                ' 1001 filler rows guarantee more than 1000 rows, so the log window's first view
                ' (expected to hold 1000 rows) differs from the full view after "show all".
                Db.Logtabelles.AddRange(Enumerable.Range(1, 1001).Select(Function(i) New Models.Logtabelle With {
                    .LogtabelleDatumuhrzeit = Date.Now.ToString, .LogtabelleMeldungsart = "Info", .LogtabelleProzedur = "Fuellung", .LogtabelleMeldungstext = $"Fuellung {i}"}))
                Db.SaveChanges()
            End Using
            Assert.Equal({"Test: " & Text, Text & " falsch"}, Eintraege.Select(Function(l) l.LogtabelleMeldungstext))
            Assert.Equal({"Info", "F"}, Eintraege.Select(Function(l) l.LogtabelleMeldungsart))
            Assert.Equal("ValdaRex_statisch.ProgrammTests.Probe", Eintraege(0).LogtabelleProzedur)
            ' Both calls come from the same run, so the test expects one shared session id.
            Assert.Equal(Eintraege(0).LogtabelleSessionid, Eintraege(1).LogtabelleSessionid)
            ' The stored timestamp is parsed with the current culture and must lie within the last
            ' minute.
            Assert.InRange(Date.Parse(Eintraege(0).LogtabelleDatumuhrzeit), Date.Now.AddMinutes(-1), Date.Now)
            My.MyProject.Forms.frmStatus.Hide()

            ' Snapshot of the existing export files; the Except below then isolates the one file
            ' the export button adds, and Single fails if there are none or several.
            Dim Anzahl As New List(Of Integer), Exporte = Directory.GetFiles(Parameter.PfadLogateien, "*_logdatei.txt")
            ' The action runs once the log window is open as a modal dialog: it records the row
            ' count before and after "show all", exports, then closes the window so the menu click
            ' returns.
            Using Helfer As New Dialoghelfer(Of frmLog)(Sub(Fenster)
                                                            Anzahl.Add(CType(Fenster.dgvAlles.DataSource, IList).Count)
                                                            Fenster.btnAlleEintraegeAnzeigen.PerformClick()
                                                            Anzahl.Add(CType(Fenster.dgvAlles.DataSource, IList).Count)
                                                            Fenster.btnLogExport.PerformClick()
                                                            Fenster.Close()
                                                        End Sub)
                ' The click opens the log window modally; leaving the Using disposes the helper,
                ' which rethrows any failure from the action.
                My.MyProject.Forms.mdiHaupt.LogFensterToolStripMenuItem.PerformClick()
            End Using
            Using Db As New Models.ZalleVanProgrammContext
                ' Example: with the filler rows the table holds at least 1001 rows, so the
                ' expected pair is 1000 first and then the full table count.
                Assert.Equal({1000, Db.Logtabelles.Count}, Anzahl)
            End Using
            Dim Export = File.ReadAllLines(Directory.GetFiles(Parameter.PfadLogateien, "*_logdatei.txt").Except(Exporte).Single)
            Assert.Equal({"**** Start Export Logdatei ****", "LOGID;SESSIONID;DATUMUHRZEIT;PROZEDURNAME;MELDUNGSART;MELDUNGSTEXT"}, Export.Take(2))
            Assert.Contains($"{Eintraege(0).LogtabelleId};{Eintraege(0).LogtabelleSessionid};{Eintraege(0).LogtabelleDatumuhrzeit};ValdaRex_statisch.ProgrammTests.Probe;Info;Test: {Text}", Export)
            Assert.Equal("**** Ende Export Logdatei ****", Export.Last)
            Assert.Contains(Meldung.Texte, Function(t) t.Contains("Möchten Sie den Ordner, in welchem sich die Logdateien befinden, öffnen."))
            ' The explorer runs as a separate process, so its note may appear only after a delay.
            WarteAuf(Function() File.Exists(Geoeffnet))
            Assert.Equal({$"explorer.exe {Testumgebung.Ordner()}/Logdateien/"}, File.ReadAllLines(Geoeffnet))
        End Using
    End Sub

    <Fact>
    Public Sub LogDateiKuerzen_behaelt_die_Kopfzeile_und_die_neuesten_Zeilen()
        ' PfadLogateien is concatenated directly with the file name, so it is expected to end with
        ' a separator.
        Dim Log As New cLoggen, Datei = New cProgrammParameter().PfadLogateien & "ZalleVan_logdatei.txt"
        For Each Wort In {"erster", "zweiter", "dritter"}
            Log.Loggen($"Kürzen {Wort}")
        Next
        ' Three messages were written; the test expects the header plus the two newest lines
        ' afterwards, so the limit of 3 counts the header line.
        Log.LogDateiKuerzen(3)
        Dim Zeilen = File.ReadAllLines(Datei)
        ' TrimStart drops a leading byte-order mark, since the file may begin with one and
        ' ReadAllLines keeps it in the first line.
        Assert.Equal("DATUM_UHRZEIT;MELDUNGSART;PROZEDURNAME;LOGTEXT", Zeilen(0).TrimStart(ChrW(&HFEFF)))
        ' The message text is the last semicolon-separated field of each line.
        Assert.Equal({"Kürzen zweiter", "Kürzen dritter"}, Zeilen.Skip(1).Select(Function(z) z.Split(";"c).Last))
    End Sub

    <Fact>
    Public Sub Logdatei_wird_an_das_Skript_des_Stand_in_Servers_hochgeladen()
        ' Random names keep this run's local file and server target apart from files left by other
        ' runs.
        Dim Name = $"{Guid.NewGuid:N}_logdatei_db.txt", Ziel = $"{Guid.NewGuid:N}_logdatei.txt"
        Dim Lokal = New cProgrammParameter().PfadLogateien & Name
        Using Meldung As New Meldungen, Fenster As New frmLog
            Call New cLoggen().SchreibeInLogdateiAusDB(Name, False)
            ' The upload is reported through a message rather than a return value, so the test
            ' waits for the success text.
            SendeLogdatei(Fenster, Lokal, Ziel)
            WarteAuf(Function() Meldung.Texte.Any(Function(t) t.Contains("Die Logdatei wurde erfolgreich übertragen.")))
        End Using
        ' ZALLEVAN_SERVERORDNER names the folder in which the receiving script stores uploads
        ' under "empfangen".
        Dim Empfangen = Path.Combine(Environment.GetEnvironmentVariable("ZALLEVAN_SERVERORDNER"), "empfangen", Ziel)
        Assert.Equal(File.ReadAllText(Lokal), File.ReadAllText(Empfangen))
        Assert.Contains("LOGID;SESSIONID;DATUMUHRZEIT", File.ReadAllText(Empfangen))
    End Sub

    <Fact>
    Public Sub Upload_an_eine_Adresse_ohne_Server_meldet_keinen_Erfolg_und_loggt_den_Fehler()
        Dim Konfig As New cAppConfig, Adresse As String = Nothing, Ziel = $"{Guid.NewGuid:N}_logdatei.txt"
        ' The current address is read first so the Finally block can restore it.
        Konfig.LiesSchluesselWert("LogdateiPHPSkriptAdresse", Adresse, New cFehler)
        Dim Lokal = New cProgrammParameter().PfadLogateien & $"{Guid.NewGuid:N}_logdatei_db.txt", Vorher As Long
        File.WriteAllText(Lokal, "Inhalt")
        ' Only log rows with a higher id count as written by this test.
        Vorher = LetzteLogId()
        Try
            ' Points the upload at an address where the test expects no server to answer.
            Konfig.SetzeSchluesselWert("LogdateiPHPSkriptAdresse", "http://127.0.0.1:1/empfange_logdatei.php", New cFehler)
            Using Meldung As New Meldungen, Fenster As New frmLog
                SendeLogdatei(Fenster, Lokal, Ziel)
                ' A new context on each poll ensures rows committed after the previous check are
                ' seen.
                WarteAuf(Function()
                             Using Db As New Models.ZalleVanProgrammContext
                                 Return Db.Logtabelles.Any(Function(l) l.LogtabelleId > Vorher AndAlso l.LogtabelleMeldungstext.StartsWith("Bei der Übertragung der Logdatei ist ein Fehler aufgetreten."))
                             End Using
                         End Function)
                WarteAuf(Function() Meldung.Texte.Any(Function(t) t.Contains("Das Senden der Logdatei war fehlerhaft.")))
                Assert.DoesNotContain(Meldung.Texte, Function(t) t.Contains("erfolgreich"))
            End Using
            ' A failed upload must leave nothing in the receiving folder.
            Assert.False(File.Exists(Path.Combine(Environment.GetEnvironmentVariable("ZALLEVAN_SERVERORDNER"), "empfangen", Ziel)))
        Finally
            ' Restored even when an assertion fails, so later tests upload to the configured
            ' address again.
            Konfig.SetzeSchluesselWert("LogdateiPHPSkriptAdresse", Adresse, New cFehler)
        End Try
    End Sub

    <Fact>
    Public Sub Info_zeigt_Hardware_ID_und_Lizenzdaten_kopiert_die_ID_und_das_Logo_schaltet_den_DebugModus()
        Dim Hardware As New cHardware, Parameter As New cProgrammParameter, Haupt = My.MyProject.Forms.mdiHaupt
        Dim Werte As New List(Of String), Modus As New List(Of Boolean), Id As String = Nothing
        Try
            ' The dialog action reads seven labels, copies the hardware id to the clipboard and
            ' then toggles debug mode through the logo.
            Using Meldung As New Meldungen, Helfer As New Dialoghelfer(Of frmInfoDialog)(Sub(Dialog)
                    Werte.AddRange({Dialog.lblHardwareId.Text, Dialog.lblProgrammVersion.Text, Dialog.lblDokumentenVersion.Text, Dialog.lblLizenzGueltigkeit.Text,
                                    Dialog.lblEmailAdresse.Text, Dialog.lblDatumLetztmaligOnlineGeprueft.Text, Dialog.lblOrdnerBenutzerspezifischeDaten.Text})
                    Dialog.btnHardwareIdInZwischenablage.PerformClick()
                    Werte.Add(Clipboard.GetText)
                    ' PictureBox has no PerformClick, and OnClick is protected on Control, so
                    ' reflection calls it to raise the Click event.
                    Dim Klick = Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Dialog.picLogo, {EventArgs.Empty})
                    Klick()
                    Modus.Add(cProgrammParameter.DebugModus)
                    ' Expected sequence: a plain click leaves debug mode on (True), a Ctrl-click
                    ' switches it off (False), a second Ctrl-click switches it on again (True),
                    ' with one message for each switch.
                    Strg(True)
                    Klick()
                    Modus.Add(cProgrammParameter.DebugModus)
                    Klick()
                    Modus.Add(cProgrammParameter.DebugModus)
                    Strg(False)
                    Dialog.btnSchliessen.PerformClick()
                End Sub)
                Haupt.InfoToolStripMenuItem.PerformClick()
                ' The expected id is rebuilt the same way: a SHA-256 hash of the mainboard id
                ' followed by the processor id.
                Id = Hardware.GeneriereSHA256Hash(Hardware.HoleMainboardId() & Hardware.HoleProzessorId())
                Assert.Equal({True, True}, {Meldung.Texte(0).Contains("Debug-Modus ausgeschaltet."), Meldung.Texte(1).Contains("Debug-Modus eingeschaltet.")})
            End Using
        Finally
            ' Releasing Ctrl and forcing debug mode on in Finally keeps a failed run from leaving
            ' a held key or a changed mode for later tests.
            Strg(False)
            cProgrammParameter.DebugModus = True
        End Try
        Assert.NotEqual(Hardware.GeneriereSHA256Hash("00"), Id)
        ' The clipboard text is appended last, so the id appears both first and last; empty
        ' licence fields show up as blanks inside the validity text.
        Assert.Equal({Id, Parameter.SoftwareVersion, "1", " -  (noch  Tage übrig)", "", "", Testumgebung.Ordner(), Id}, Werte)
        Assert.Equal({True, False, True}, Modus)
        ' Turning debug mode back on is expected to append the suffix to the main window title.
        Assert.EndsWith(" - DEBUGMODUS", Haupt.Text)
    End Sub

    <Fact>
    Public Sub Lizenzdaten_ohne_erreichbaren_Lizenzserver_ergeben_keinen_Code_und_kein_Fehlerfenster()
        Dim Konfig As New cAppConfig, Adresse As String = Nothing
        Konfig.LiesSchluesselWert("LizenzPHPSkriptAdresse", Adresse, New cFehler)
        Try
            Konfig.SetzeSchluesselWert("LizenzPHPSkriptAdresse", "http://127.0.0.1:1/lizenz.php", New cFehler)
            Using Meldung As New Meldungen
                Dim Antwort = New cLizenz().HoleLizenzDaten("0123")
                ' DoEvents lets a message box queued by the failed request appear before the empty
                ' check.
                Application.DoEvents()
                Assert.Empty(Meldung.Texte)
                Assert.Null(Antwort.HoleRueckmeldungsWert("code"))
                ' The test expects no "code" value at all but an empty, not missing, "Fehler"
                ' value.
                Assert.Equal("", Antwort.HoleRueckmeldungsWert("Fehler"))
            End Using
        Finally
            Konfig.SetzeSchluesselWert("LizenzPHPSkriptAdresse", Adresse, New cFehler)
        End Try
    End Sub

    <Fact>
    Public Sub Schreiben_eines_unbekannten_Schluessels_meldet_einen_Fehler()
        Dim Fehler As New cFehler, Wert As String = Nothing
        Call New cAppConfig().SetzeSchluesselWert("GibtEsNicht", "x", Fehler)
        Assert.Equal(-1, Fehler.Fehlercode)
        Call New cAppConfig().LiesSchluesselWert("GibtEsNicht", Wert, New cFehler)
        Assert.Null(Wert)
        ' Ohne Sektion schreibt SetzeSchluesselWert_alt in appSettings.
        Call New cAppConfig().SetzeSchluesselWert_alt("DokumentenVersion", "1", Fehler)
        Assert.Equal(0, Fehler.Fehlercode)
    End Sub

    <Fact>
    Public Sub Programmeinstellungen_und_Gutachterdaten_werden_geschrieben_gelesen_und_beim_Start_beachtet()
        Dim Konfig As New cAppConfig, Haupt = My.MyProject.Forms.mdiHaupt
        Dim Schalter = {"InkonsistenzpruefungBeiStart", "ProgrammUpdatepruefungBeiStart", "DokumenteUpdatepruefungBeiStart", "GutachterdatenpruefungBeiStart"}
        Dim Gutachter = {"GutachterVorname", "GutachterNachname", "GutachterTitel", "GutachterKuerzel", "GutachterGeschlecht"}
        Dim Angezeigt As New List(Of Boolean), Gelesen As New List(Of String)
        Try
            ' Setting one switch to True first makes the dialog's initial state distinguishable:
            ' expected {False, False, True, False}.
            Konfig.SetzeSchluesselWert("DokumenteUpdatepruefungBeiStart", "True", New cFehler)
            Using Meldung As New Meldungen, Helfer As New Dialoghelfer(Of frmProgrammEinstellungen)(Sub(Dialog)
                    ' The check boxes are looked up by control name, which matches the
                    ' configuration key names.
                    Angezeigt.AddRange(Schalter.Select(Function(s) CType(Dialog.grpBeimStart.Controls(s), CheckBox).Checked))
                    Dialog.DokumenteUpdatepruefungBeiStart.Checked = False
                    Dialog.GutachterdatenpruefungBeiStart.Checked = True
                    ' Created inside the outer action: the outer timer is already disabled, and
                    ' this helper's timer fires during the nested modal loop of the data dialog.
                    Using Eingabe As New Dialoghelfer(Of frmGutachterdaten)(Sub(Daten)
                            Daten.comGeschlecht.Text = "weiblich"
                            Daten.txtVorname.Text = "Erika"
                            Daten.txtNachname.Text = "Muster"
                            Daten.txtTitel.Text = "Dr."
                            Daten.txtKuerzel.Text = "EM"
                            Daten.btnSpeichern.PerformClick()
                        End Sub)
                        Dialog.btnGutachterdatendialogOeffnen.PerformClick()
                    End Using
                    Dialog.OK_Button.PerformClick()
                End Sub)
                Haupt.ProgrammeinstellungenToolStripMenuItem.PerformClick()
                Assert.Empty(Meldung.Texte)
            End Using
            Assert.Equal({False, False, True, False}, Angezeigt)
            ' Nine values in order, four switches then five reviewer fields; OK is expected to
            ' have written the changed switches.
            Assert.Equal({"False", "False", "False", "True", "Erika", "Muster", "Dr.", "EM", "weiblich"}, Schalter.Concat(Gutachter).Select(Function(s) Wert(s)))

            Using Anzeige As New Dialoghelfer(Of frmGutachterdaten)(Sub(Daten)
                    Gelesen.AddRange({Daten.txtVorname.Text, Daten.txtNachname.Text, Daten.txtTitel.Text, Daten.txtKuerzel.Text, Daten.comGeschlecht.Text})
                    ' After the five stored values, the combo box items follow, so the expected
                    ' list ends with its two entries.
                    Gelesen.AddRange(Daten.comGeschlecht.Items.Cast(Of String))
                    Daten.btnAbbruch.PerformClick()
                End Sub)
                My.MyProject.Forms.frmGutachterdaten.ShowDialog()
            End Using
            Assert.Equal({"Erika", "Muster", "Dr.", "EM", "weiblich", "männlich", "weiblich"}, Gelesen)

            ' An empty first name makes the startup checks treat the reviewer data as missing and
            ' open the data dialog, which the helper cancels.
            Konfig.SetzeSchluesselWert("GutachterVorname", "", New cFehler)
            Using Meldung As New Meldungen, Abbruch As New Dialoghelfer(Of frmGutachterdaten)(Sub(Daten) Daten.btnAbbruch.PerformClick())
                Dim Erfolg As Boolean
                Call New cVorpruefungen().starteVorpruefungen(Erfolg, New cFehler)
                Assert.True(Erfolg)
                Assert.Single(Meldung.Texte, Function(t) t.Contains("Die Daten des Gutachters liegen noch nicht vor."))
            End Using
        Finally
            For Each Schluessel In Schalter
                Konfig.SetzeSchluesselWert(Schluessel, "False", New cFehler)
            Next
            For Each Schluessel In Gutachter
                Konfig.SetzeSchluesselWert(Schluessel, "", New cFehler)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub Ordner_und_Handbuch_gehen_an_Explorer_und_Standardprogramm()
        Dim Haupt = My.MyProject.Forms.mdiHaupt, Geoeffnet = GeoeffnetDatei(), Ordner = Testumgebung.Ordner()
        Using Meldung As New Meldungen
            ' Seven menu items, each expected to launch a program without any message.
            For Each Eintrag In {Haupt.BegutachtendeStellenToolStripMenuItem, Haupt.DiagnosenToolStripMenuItem, Haupt.GespeicherteDialogeingabenToolStripMenuItem,
                                 Haupt.ExporteToolStripMenuItem, Haupt.GutachtenvorlagenToolStripMenuItem, Haupt.QuellenToolStripMenuItem, Haupt.HandbuchÖffnenToolStripMenuItem}
                Eintrag.PerformClick()
            Next
            Assert.Empty(Meldung.Texte)
        End Using
        ' Each launch is a separate process writing in its own order, so the test waits for all
        ' seven lines and compares them sorted ordinally rather than in click order.
        WarteAuf(Function() File.Exists(Geoeffnet) AndAlso File.ReadAllLines(Geoeffnet).Length = 7)
        Assert.Equal({$"explorer.exe {Ordner}/BegutachtendeStellen/", $"explorer.exe {Ordner}/Diagnosen/", $"explorer.exe {Ordner}/Gespeicherte Dialogeingaben/",
                      $"explorer.exe {Ordner}/Gespeicherte Rohgutachten/", $"explorer.exe {Ordner}/Gutachtenvorlagen/", $"explorer.exe {Ordner}/Quellen/",
                      $"xdg-open {Ordner}/Handbuch/ZalleVan_Handbuch.pdf"}, File.ReadAllLines(Geoeffnet).OrderBy(Function(z) z, StringComparer.Ordinal))
        Assert.True(File.Exists(Path.Combine(Ordner, "Handbuch", "ZalleVan_Handbuch.pdf")))
    End Sub

    <Fact>
    Public Sub Beenden_fragt_zuerst_und_das_X_schliesst_erst_das_Gutachtenformular()
        ' Log rows written during this test are those above this id.
        Dim Haupt = My.MyProject.Forms.mdiHaupt, Vorher = LetzteLogId()
        Try
            ' Every confirmation is answered No, so nothing actually closes.
            Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
                Haupt.Show()
                ' Wie beim Wechsel der Gutachtenart: alle Kindfenster schließen, das Gutachtenformular ist dann das einzige.
                For Each Kind In Haupt.MdiChildren
                    Kind.Close()
                Next
                Dim Gutachten As New frmParagraph11 With {.MdiParent = Haupt, .Dock = DockStyle.Fill}
                Gutachten.Show()
                ' With the report form open, closing the main window asks only about that form;
                ' declined, the form stays alive.
                Haupt.Close()
                Assert.Single(Meldung.Texte)
                Assert.Contains("Wollen Sie das Fenster ValdaRex - §11 wirklich schließen?", Meldung.Texte(0))
                Assert.False(Gutachten.IsDisposed)
                Gutachten.Close()
                Haupt.Close()
                Haupt.ZalleVanBeendenToolStripMenuItem.PerformClick()
                ' One more question each from closing the main window and from the exit menu item,
                ' three in total, all declined.
                Assert.Equal(3, Meldung.Texte.Count)
                Assert.All(Meldung.Texte.Skip(1), Sub(t) Assert.Contains("Wollen Sie ZalleVan wirklich beenden?", t))
                Assert.True(Haupt.Visible)

                Dim Anwendung As New My.MyApplication
                ' The shutdown handler is private, so reflection invokes it; the main window must
                ' still be visible afterwards, while its log entries are checked below.
                Anwendung.GetType.GetMethod("MyApplication_Shutdown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Anwendung, {Anwendung, EventArgs.Empty})
                Assert.True(Haupt.Visible)
            End Using
            Using Db As New Models.ZalleVanProgrammContext
                Dim Ende = Db.Logtabelles.Where(Function(l) l.LogtabelleId > Vorher).Select(Function(l) l.LogtabelleProzedur & ";" & l.LogtabelleMeldungstext).ToList
                Assert.Contains("ValdaRex_statisch.My.MyApplication;Das Programm soll beendet werden.", Ende)
                Assert.Contains("ValdaRex_statisch.cTools;+++ Programmende +++", Ende)
            End Using
        Finally
            ' Ein frisches Hauptfenster für die anderen Tests (dieses hat kein Begrüßungsfenster mehr).
            My.MyProject.Forms.mdiHaupt = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub Registrierung_zeigt_die_Hardware_ID_und_erlaubt_nur_wohlgeformte_Adressen()
        Dim Zustaende As New List(Of Boolean), Id As String = Nothing
        ' Every question is answered No, which keeps the registration dialog open after the cancel
        ' click.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}, Helfer As New Dialoghelfer(Of frmRegistrierung)(Sub(Dialog)
                Id = Dialog.lblHardwareId.Text
                Zustaende.Add(Dialog.btnRegistrieren.Enabled)
                ' Before any input and for the first three addresses the register button is
                ' expected disabled; only the fourth enables it.
                For Each Adresse In {"erika.muster@example", "jürgen@example.de", "erika.muster@example.de.", "erika.muster@example.de"}
                    Dialog.txtEmailAdresse.Text = Adresse
                    Zustaende.Add(Dialog.btnRegistrieren.Enabled)
                Next
                Dialog.btnAbbrechen.PerformClick()
                ' Cancel was declined, so the dialog is still open and registering closes it with
                ' OK.
                Dialog.btnRegistrieren.PerformClick()
            End Sub)
            ' Wie cLizenz den Dialog öffnet, wenn der Lizenzserver die Hardware-ID nicht kennt.
            Using frm As New frmRegistrierung
                Assert.Equal(DialogResult.OK, frm.ShowDialog)
                Assert.Equal("erika.muster@example.de", frm.txtEmailAdresse.Text)
            End Using
            Assert.Equal(New cHardware().ErmittleHardwareId, Id)
            Assert.Single(Meldung.Texte)
            Assert.Contains("Wollen Sie den Registrierungsdialog wirklich verlassen?", Meldung.Texte(0))
        End Using
        Assert.Equal({False, False, False, False, True}, Zustaende)
    End Sub

    ''' <summary>
    ''' FirstOrDefault on Long yields 0 for an empty table, so every existing id counts as newer.
    ''' </summary>
    Private Shared Function LetzteLogId() As Long
        Using Db As New Models.ZalleVanProgrammContext
            Return Db.Logtabelles.OrderByDescending(Function(l) l.LogtabelleId).Select(Function(l) l.LogtabelleId).FirstOrDefault
        End Using
    End Function

    Private Shared Function Wert(Schluessel As String) As String
        Dim Ergebnis As String = Nothing
        Call New cAppConfig().LiesSchluesselWert(Schluessel, Ergebnis, New cFehler)
        Return Ergebnis
    End Function

    Private Shared Sub SendeLogdatei(Fenster As frmLog, Quelle As String, Ziel As String)
        ' The method is private; failures inside it arrive wrapped in a TargetInvocationException.
        GetType(frmLog).GetMethod("SendeLogdateiPerHTTPS", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Quelle, Ziel})
    End Sub

    ''' <summary>Lenkt Explorer und Standardprogramm auf die Stand-ins und gibt die Datei zurück, in der sie notieren.</summary>
    Private Shared Function GeoeffnetDatei() As String
        ' Four levels up from the test binary lies the repository's stubs/Oeffnen folder; placing
        ' it first in PATH makes programs there win over system ones.
        Dim Oeffnen = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "Oeffnen"))
        ' The StartsWith check keeps repeated calls from prepending the folder again; ":" is the
        ' Unix PATH separator.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(Oeffnen) Then Environment.SetEnvironmentVariable("PATH", Oeffnen & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' A new file per call means each test reads only its own launches; child processes inherit
        ' the environment variable.
        Dim Datei = Path.Combine(Path.GetTempPath, $"zallevan-geoeffnet-{Guid.NewGuid:N}.txt")
        Environment.SetEnvironmentVariable("ZALLEVAN_GEOEFFNET", Datei)
        Return Datei
    End Function

    ''' <summary>Hält (unter Monos X11-Treiber) die Strg-Taste gedrückt oder lässt sie los.</summary>
    Private Shared Sub Strg(Gedrueckt As Boolean)
        ' Reaches Mono's X11 keyboard object through reflection and edits its key state table,
        ' indexed by virtual key code.
        Dim Tastatur = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim Tabelle = CType(Tastatur.GetType.GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Tastatur), Byte())
        ' A set high bit (0x80) marks the key as down, so Control.ModifierKeys reports Ctrl while
        ' it stays set.
        Tabelle(Keys.ControlKey) = If(Gedrueckt, CByte(&H80), CByte(0))
    End Sub

    ''' <summary>
    ''' Polls every 50 ms for up to 15 seconds, pumping messages so timers and UI-thread callbacks
    ''' can run; the final assert re-evaluates the condition so a timeout fails the test.
    ''' </summary>
    Private Shared Sub WarteAuf(Bedingung As Func(Of Boolean))
        Dim Ende = Date.Now.AddSeconds(15)
        Do Until Bedingung() OrElse Date.Now > Ende
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(Bedingung())
    End Sub

End Class

''' <summary>
''' Führt eine Aktion auf dem nächsten modal geöffneten Dialog des Typs T aus, sobald kein Meldungsfenster mehr offen ist
''' (die Aktion schließt ihn; wirft sie, schließt der Helfer ihn und gibt den Fehler beim Dispose weiter).
''' </summary>
Public Class Dialoghelfer(Of T As Form)
    Implements IDisposable

    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, also during a modal dialog's message loop; it
    ''' starts at construction, so the helper must exist before the dialog is opened.
    ''' </summary>
    Private WithEvents Uhr As New Timer With {.Interval = 150, .Enabled = True}
    Private ReadOnly Aktion As Action(Of T)
    Private Fehler As Exception

    Public Sub New(PiAktion As Action(Of T))
        Aktion = PiAktion
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        ' Waits for a visible modal dialog of type T and skips ticks while a message box is shown,
        ' so the action never runs underneath a pending question.
        Dim Dialog = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
        If Dialog Is Nothing OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.GetType.Name = "MessageBoxForm") Then Return
        ' Disabled before the action so it runs once and nested modal loops inside it cannot
        ' re-enter this handler.
        Uhr.Enabled = False
        Try
            Aktion(Dialog)
        Catch ex As Exception
            ' The error is kept for Dispose, and the dialog is closed so the ShowDialog call that
            ' opened it returns instead of hanging.
            Fehler = ex
            Dialog.Close()
        End Try
    End Sub

    ''' <summary>
    ''' If the dialog never appeared, the action never ran and Dispose throws nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
        ' The original exception is kept as the inner exception.
        If Fehler IsNot Nothing Then Throw New InvalidOperationException($"Die Aktion im Dialog {GetType(T).Name} schlug fehl.", Fehler)
    End Sub
End Class
