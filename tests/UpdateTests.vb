Imports System.IO.Compression
Imports System.Reflection
Imports System.Reflection.Emit
Imports Microsoft.Win32
Imports ValdaRex_statisch.ModelsBenutzer

''' <summary>
''' Update-Prüfung, Programm- und Dokumente-Update und Mailskript gegen den Stand-in-Server dieses Testlaufs. Jeder Test
''' legt seine Update-Dateien selbst in den Serverordner, arbeitet mit einer eigenen Kopie der Benutzerdaten und stellt
''' Serverordner und Konfiguration danach wieder her.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' This variable marks the child process of the program update test and carries the data folder
    ''' of the parent. The same test method reads it at entry and switches into child mode when it
    ''' is set.
    ''' </summary>
    Private Const Kindvariable = "ZALLEVAN_UPDATEKIND"
    Private Const Deinstallationsschluessel = "Software\Microsoft\Windows\CurrentVersion\Uninstall\{921885C9-9FB8-4ADB-949A-7D1044BD31DC}_is1"
    ''' <summary>
    ''' These are the configuration keys that the tests below change. The constructor takes a
    ''' snapshot of them and Dispose writes them back, so every test starts from the shared setup of
    ''' Testumgebung.
    ''' </summary>
    Private Shared ReadOnly Schluessel As String() = {"AblageortBenutzerspezifischeDaten", "DokumentenVersion", "ProgrammUpdatepruefungBeiStart",
                                                       "DokumenteUpdatepruefungBeiStart", "PHPSkriptAdresse", "EmailPHPSkriptAdresse"}
    ''' <summary>
    ''' This field holds the key values as they were before the test body ran. They are read through
    ''' Wert.
    ''' </summary>
    Private ReadOnly Vorher As New Dictionary(Of String, String)
    ''' <summary>
    ''' This list collects every file that LegeAufServer or the mail test created in the server
    ''' folder. Dispose deletes all of them.
    ''' </summary>
    Private ReadOnly Serverdateien As New List(Of String)
    ''' <summary>
    ''' The field is Shared because the Shared helper EigeneBenutzerdaten registers its folders
    ''' here. Dispose deletes these folders and clears the list after each test.
    ''' </summary>
    Private Shared ReadOnly Datenordner As New List(Of String)
    ''' <summary>
    ''' LegeAufServer writes the update files into this folder, and the tests then expect cVersion
    ''' to see them under PHPSkriptAdresse. Mails looks in its subfolder empfangen for mails that
    ''' the mail script saved.
    ''' </summary>
    Private ReadOnly Serverordner As String = Environment.GetEnvironmentVariable("ZALLEVAN_SERVERORDNER")

    Public Sub New()
        Testumgebung.Ordner()
        For Each Name In Schluessel
            ' The snapshot is taken right after the shared setup and before the test body changes
            ' anything.
            Vorher(Name) = Wert(Name)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Paar In Vorher
            ' Each key is written back with a fresh cFehler that is never checked. A failing key
            ' therefore does not stop the cleanup of the server files and data folders below.
            Call New cAppConfig().SetzeSchluesselWert(Paar.Key, Paar.Value, New cFehler)
        Next
        For Each Datei In Serverdateien
            File.Delete(Datei)
        Next
        For Each Verzeichnis In Datenordner
            ' The folder is deleted recursively, which removes the extracted copy of the user data
            ' together with its Downloads and Sicherung subfolders.
            Directory.Delete(Verzeichnis, True)
        Next
        ' Clearing is needed because the list is Shared. Otherwise the Dispose of a later test
        ' would try again to delete folders that are already gone, and Directory.Delete throws on
        ' a missing folder.
        Datenordner.Clear()
    End Sub

    ' Auf Updates prüfen (Menü) und die Prüfungen beim Start ------------------------------------------------------------

    <Fact>
    Public Sub Auf_Updates_pruefen_bietet_die_neueren_Versionen_des_Servers_an()
        ' The test works on its own copy of the user data. Otherwise the checks on Downloads and
        ' DokumentenVersion below would depend on what earlier tests left behind.
        EigeneBenutzerdaten()
        LegeAufServer("Programm_1.0.1.0.zip", {"setup.exe", Setupprogramm()})
        LegeAufServer("Dokumente_2.zip", Dokumente(2, "Gutachten nach §11, Version 2"))
        LegeAufServer("Dokumente_3.zip", Dokumente(3, "Gutachten nach §11, Version 3"))
        ' The menu check is answered No for both offers. It yields exactly two texts, the program
        ' offer first and then the documents. Since nothing is installed, DokumentenVersion stays
        ' 1 and Downloads stays empty.
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}, Haupt As New mdiHaupt
            Haupt.AufUpdatesPrüfenToolStripMenuItem.PerformClick()
            Assert.Equal(2, Meldung.Texte.Count)
            Assert.Contains($"Installierte Version: {vbTab}1.0.0.0{vbCrLf}Online verfügbare Version: {vbTab}1.0.1.0", Meldung.Texte(0))
            Assert.Contains($"Installierte Version: {vbTab}1{vbCrLf}Online verfügbare Version: {vbTab}3", Meldung.Texte(1))
        End Using
        Assert.Equal("1", Wert("DokumentenVersion"))
        Assert.Empty(Directory.GetFiles(Path.Combine(Wert("AblageortBenutzerspezifischeDaten"), "Downloads")))
    End Sub

    <Fact>
    Public Sub Auf_Updates_pruefen_meldet_aktuell_bei_gleichen_Versionen_auf_dem_Server()
        LegeAufServer("Programm_1.0.0.0.zip", {"setup.exe", Setupprogramm()})
        LegeAufServer("Dokumente_1.zip", Dokumente(1, "Gutachten nach §11"))
        Using Meldung As New Meldungen, Haupt As New mdiHaupt
            Haupt.AufUpdatesPrüfenToolStripMenuItem.PerformClick()
            Assert.Equal(2, Meldung.Texte.Count)
            Assert.Contains("Ihre installierte Programmversion 1.0.0.0 ist aktuell.", Meldung.Texte(0))
            Assert.Contains("Ihre installierte Dokumentenversion 1 ist aktuell.", Meldung.Texte(1))
        End Using
    End Sub

    <Fact>
    Public Sub Unerreichbarer_Server_bietet_kein_Update_an()
        ' FreierPort returns a port that was just released, so nothing listens there and every
        ' request fails. cVersion must then report no possible update and version 0 for both
        ' kinds.
        Call New cAppConfig().SetzeSchluesselWert("PHPSkriptAdresse", $"http://127.0.0.1:{FreierPort()}/", New cFehler)
        Dim Version As New cVersion
        Assert.False(Version.ProgrammUpdateMoeglich)
        Assert.False(Version.DokumenteUpdateMoeglich)
        Assert.Equal(0, Version.VersionProgrammOnline)
        ' Even without a server, VersionenDokumenteOnline holds exactly one entry, and its version
        ' number is 0.
        Assert.Equal(0, Version.VersionenDokumenteOnline.Single.versionNummer)
    End Sub

    <Fact>
    Public Sub Updatepruefung_beim_Start_fragt_nach_beiden_neueren_Versionen()
        EigeneBenutzerdaten()
        ' The server file name "2.0" is reported in the offer as 2.0.0.0.
        LegeAufServer("Programm_2.0.zip", {"setup.exe", Setupprogramm()})
        LegeAufServer("Dokumente_2.zip", Dokumente(2, "Gutachten nach §11, Version 2"))
        ' Both start-up checks are switched on, so starteVorpruefungen asks about both newer
        ' versions in turn. Declining both still lets the start continue with Ergebnis True and
        ' leaves the document version at 1.
        Call New cAppConfig().SetzeSchluesselWert("ProgrammUpdatepruefungBeiStart", "True", New cFehler)
        Call New cAppConfig().SetzeSchluesselWert("DokumenteUpdatepruefungBeiStart", "True", New cFehler)
        Dim Ergebnis As Boolean, Fehler As New cFehler
        Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
            Call New cVorpruefungen().starteVorpruefungen(Ergebnis, Fehler)
            Assert.Equal(2, Meldung.Texte.Count)
            Assert.Contains($"Online verfügbare Version: {vbTab}2.0.0.0", Meldung.Texte(0))
            Assert.Contains($"Online verfügbare Version: {vbTab}2", Meldung.Texte(1))
        End Using
        Assert.True(Ergebnis)
        Assert.Equal("1", Wert("DokumentenVersion"))
    End Sub

    <Fact>
    Public Sub Versionspruefung_gleicht_den_Deinstallationsschluessel_an_die_Programmversion_an()
        ' Passing False means a missing key does not throw. The first case checks that creating a
        ' cVersion does not create the uninstall key when there is none.
        Registry.CurrentUser.DeleteSubKeyTree(Deinstallationsschluessel, False)
        Try
            Dim Ohne As New cVersion
            Assert.Null(Registry.CurrentUser.OpenSubKey(Deinstallationsschluessel))

            ' The key is given an outdated DisplayVersion, 0.9.0.0. Constructing cVersion must
            ' rewrite both DisplayVersion and DisplayName to the running version, 1.0.0.0.
            Registry.CurrentUser.CreateSubKey(Deinstallationsschluessel).SetValue("DisplayVersion", "0.9.0.0")
            Dim Mit As New cVersion
            Using Eintrag = Registry.CurrentUser.OpenSubKey(Deinstallationsschluessel)
                Assert.Equal("1.0.0.0", Eintrag.GetValue("DisplayVersion"))
                Assert.Equal("ZalleVan Version 1.0.0.0", Eintrag.GetValue("DisplayName"))
            End Using
        Finally
            ' The key is removed in Finally, so it is gone even when an assert above fails.
            Registry.CurrentUser.DeleteSubKeyTree(Deinstallationsschluessel, False)
        End Try
    End Sub

    ' Programm-Update -----------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Das Programm-Update endet mit End. Darum läuft der Start mit dem Update in einem zweiten Testprozess (derselbe
    ''' Test mit gesetzter Umgebungsvariable); dieser Prozess prüft danach, was das Setup hinterließ, und startet neu.
    ''' </summary>
    <Fact>
    Public Sub Programmupdate_startet_setup_und_installiert_dokumente_zip_beim_naechsten_Start()
        ' The variable is set only in the child process that this test starts below. That run
        ' executes the update and must never return normally.
        Dim Kind = Environment.GetEnvironmentVariable(Kindvariable)
        If Kind IsNot Nothing Then
            ' The child is pointed at the data copy of the parent, so the parent can inspect
            ' Downloads after the child has ended.
            Call New cAppConfig().SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", Kind, New cFehler)
            Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}
                ' The watcher answers Yes, which starts the program update, and the update is
                ' expected to end the process inside this call. Reaching Assert.Fail therefore
                ' means the program kept running, and the texts collected so far become part of
                ' the failure message.
                Call New cVorpruefungen().starteVorpruefungen(False, New cFehler)
                Assert.Fail("Das Programm lief nach dem Update weiter: " & String.Join(" | ", Meldung.Texte))
            End Using
        End If

        Dim Daten = EigeneBenutzerdaten()
        ' A dokumente.zip inside the program zip carries a §13 template, a new office document and
        ' an update.sql. It must wait in Downloads and be installed on the next start.
        Dim DokumenteZip = Zip({"Gutachtenvorlagen/Vorlage_Paragraph13.docx", "Gutachten nach §13, mit Programm 1.0.1.0",
                                "BegutachtendeStellen/Begutachtungsstelle_West.docx", "Begutachtungsstelle West",
                                "Datenbank/update.sql", "-- zum Programm 1.0.1.0" & vbLf &
                                "INSERT INTO begutachtendestelle(begutachtendestelle_bezeichnung, begutachtendestelle_dateiname) VALUES ('Begutachtungsstelle West','Begutachtungsstelle_West.docx');"})
        LegeAufServer("Programm_1.0.1.0.zip", {"setup.exe", Setupprogramm(), "dokumente.zip", DokumenteZip})
        Call New cAppConfig().SetzeSchluesselWert("ProgrammUpdatepruefungBeiStart", "True", New cFehler)

        Dim Ausgabe As New Text.StringBuilder
        ' The runner under mono is told to run only this one test, in the child process, with
        ' Kindvariable set to the data folder. The -noshadow option makes the child run the
        ' assembly from its real location.
        Dim Start As New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "xunit.console.exe")}"" ""{GetType(UpdateTests).Assembly.Location}"" -noshadow -method ""{GetType(UpdateTests).FullName}.{NameOf(Programmupdate_startet_setup_und_installiert_dokumente_zip_beim_naechsten_Start)}""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Start.EnvironmentVariables(Kindvariable) = Daten
        Using Prozess As Process = Process.Start(Start)
            ' Both output streams are collected asynchronously into Ausgabe, so a failure can show
            ' what the child printed. The handlers are attached before reading starts.
            AddHandler Prozess.OutputDataReceived, Sub(s, e) Ausgabe.AppendLine(e.Data)
            AddHandler Prozess.ErrorDataReceived, Sub(s, e) Ausgabe.AppendLine(e.Data)
            Prozess.BeginOutputReadLine()
            Prozess.BeginErrorReadLine()
            ' After 180 seconds the child is killed. The second WaitForExit has no timeout, so it
            ' also waits until the redirected output has been read to its end.
            If Not Prozess.WaitForExit(180000) Then Prozess.Kill()
            Prozess.WaitForExit()
            Assert.True(Prozess.ExitCode = 0, $"Exitcode {Prozess.ExitCode}: {Ausgabe}")
        End Using
        Dim Downloads = Path.Combine(Daten, "Downloads")
        ' The emitted setup.exe writes its arguments into setup_lief.txt in its working folder.
        ' Finding "/silent" in Downloads shows that the setup was started there with exactly that
        ' one argument.
        Assert.Equal("/silent", File.ReadAllText(Path.Combine(Downloads, "setup_lief.txt")))
        Assert.True(File.Exists(Path.Combine(Downloads, "dokumente.zip")))

        ' Nächster Start, das Setup hat die neue Version installiert
        File.Delete(Serverdateien.Single)
        ' This simulates the next start, with only the pending dokumente.zip left in Downloads. It
        ' must produce three texts: first the success of the document install and last the
        ' unremarkable inconsistency check.
        Dim Ergebnis As Boolean, Fehler As New cFehler
        Using Meldung As New Meldungen
            Call New cVorpruefungen().starteVorpruefungen(Ergebnis, Fehler)
            Assert.Equal(3, Meldung.Texte.Count)
            Assert.Contains("Die Installation des Dokumente-Updates nach der Installation des Programm-Updates war erfolgreich.", Meldung.Texte(0))
            Assert.Contains("Die Inkonsistenzprüfung war unauffällig.", Meldung.Texte(2))
        End Using
        Assert.True(Ergebnis)
        ' After the start, the new template is in place and the old one is backed up in Sicherung.
        ' The SQL row exists, Downloads and update.sql are cleaned up, and DokumentenVersion is
        ' still 1.
        Assert.Equal("Gutachten nach §13, mit Programm 1.0.1.0", File.ReadAllText(Path.Combine(Daten, "Gutachtenvorlagen", "Vorlage_Paragraph13.docx")))
        Assert.StartsWith("Gutachten nach §13", File.ReadAllText(Directory.GetFiles(Path.Combine(Daten, "Gutachtenvorlagen", "Sicherung")).Single))
        Using Db As New ZalleVanBenutzerContext
            Assert.Contains("Begutachtungsstelle West", Db.Begutachtendestelles.Select(Function(b) b.BegutachtendestelleBezeichnung).ToArray)
        End Using
        Assert.Empty(Directory.GetFiles(Downloads))
        Assert.False(File.Exists(Path.Combine(Daten, "Datenbank", "update.sql")))
        Assert.Equal("1", Wert("DokumentenVersion"))
    End Sub

    <Fact>
    Public Sub Programmupdate_ohne_setup_meldet_den_Fehler_des_Programm_Updates()
        Dim Daten = EigeneBenutzerdaten()
        ' The program zip holds no setup.exe. Downloading and unpacking work, but starting the
        ' installer fails.
        LegeAufServer("Programm_1.0.1.0.zip", {"liesmich.txt", "kein Setup"})
        Dim Balken = My.MyProject.Forms.frmStatus.pgbFortschritt, Sichtbar As New List(Of Boolean)
        ' Every change of visibility of the status bar is recorded. The first two changes must be
        ' True and then False, so the bar is hidden again after the failure.
        AddHandler Balken.VisibleChanged, Sub() Sichtbar.Add(Balken.Visible)
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}, Haupt As New mdiHaupt
            Haupt.AufUpdatesPrüfenToolStripMenuItem.PerformClick()
            ' The texts come in this order: index 0 is the offer, 1 announces the update, 2
            ' reports the start error and 3 reports that the update failed.
            Assert.Contains("Das Programm-Update von Version 1.0.0.0 auf die Version 1.0.1.0 wird nun durchgeführt.", Meldung.Texte(1))
            Assert.Contains("Fehler beim Starten der Installation", Meldung.Texte(2))
            Assert.Contains("Das Programm-Update auf Version 1.0.1.0 schlug fehl.", Meldung.Texte(3))
        End Using
        Assert.Equal({True, False}, Sichtbar.Take(2).ToArray)
        Assert.Equal("kein Setup", File.ReadAllText(Path.Combine(Daten, "Downloads", "liesmich.txt")))

        ' Dasselbe beim Start
        Call New cAppConfig().SetzeSchluesselWert("ProgrammUpdatepruefungBeiStart", "True", New cFehler)
        ' The same failure is run through the start check with Yes. It again gives four texts
        ' ending with the failure, yet Ergebnis stays True, so the program start goes on.
        Dim Ergebnis As Boolean, Fehler As New cFehler
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}
            Call New cVorpruefungen().starteVorpruefungen(Ergebnis, Fehler)
            Assert.Equal(4, Meldung.Texte.Count)
            Assert.Contains("Das Programm-Update auf Version 1.0.1.0 schlug fehl.", Meldung.Texte(3))
        End Using
        Assert.True(Ergebnis)

        ' Ein Fehler beim Herunterladen (404) oder ein kaputtes Zip bricht das Update ab, bevor es als durchgeführt gemeldet wird.
        LegeAufServer("kaputt.zip", Text.Encoding.UTF8.GetBytes("kein Zip"))
        For Each Datei In {"fehlt.zip", "kaputt.zip"}
            Dim UpdateFehler As New cFehler
            Using Meldung As New Meldungen
                ' cUpdater is called directly with a cVersion whose download path points at each
                ' file. Neither file may reach the message "wird nun durchgeführt", and both must
                ' leave a non-zero error code.
                Call New cUpdater().FuehreProgrammUpdateAus(New cVersion With {.ProgrammDownloadPfad = Wert("PHPSkriptAdresse") & Datei}, UpdateFehler)
                Assert.DoesNotContain(Meldung.Texte, Function(t) t.Contains("wird nun durchgeführt"))
            End Using
            Assert.NotEqual(0, UpdateFehler.Fehlercode)
        Next
    End Sub

    ' Dokumente-Update ----------------------------------------------------------------------------------------------------

    <Fact>
    Public Sub Dokumenteupdate_installiert_jede_neuere_Version_mit_Sicherung_und_Datenbankupdate()
        Dim Daten = EigeneBenutzerdaten()
        ' The server holds versions 1 to 3 while version 1 is installed. Only 2 and 3 may be
        ' installed, so "Stelle zu Version 1" must not appear in the database.
        LegeAufServer("Dokumente_1.zip", Dokumente(1, "Gutachten nach §11, Version 1"))
        LegeAufServer("Dokumente_2.zip", Dokumente(2, "Gutachten nach §11, Version 2"))
        LegeAufServer("Dokumente_3.zip", Dokumente(3, "Gutachten nach §11, Version 3"))
        ' Sicherungen mit den Zeitstempeln der nächsten Sekunden gibt es schon, wie nach zwei Versionen in derselben Sekunde.
        Dim Vorlagen = Path.Combine(Daten, "Gutachtenvorlagen"), Sicherung = Path.Combine(Vorlagen, "Sicherung"), Jetzt = Now
        Directory.CreateDirectory(Sicherung)
        ' Backups stamped with the coming 30 seconds already exist. The two template backups made
        ' by this run must therefore get names that differ from those and from each other: 30 old
        ' plus 2 new gives 32 files.
        For Sekunde = 0 To 29
            File.WriteAllText(Path.Combine(Sicherung, $"Vorlage_Paragraph11_{Jetzt.AddSeconds(Sekunde):yyyyMMddHHmmss}.docx"), "ältere Sicherung")
        Next
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}, Haupt As New mdiHaupt
            Haupt.AufUpdatesPrüfenToolStripMenuItem.PerformClick()
            Assert.Contains("Ihre installierte Programmversion 1.0.0.0 ist aktuell.", Meldung.Texte(0))
            Assert.Contains("Das Dokumenten-Update auf Version 3 konnte erfolgreich durchgeführt werden.", Meldung.Texte.Last)
        End Using
        Assert.Equal("Gutachten nach §11, Version 3", File.ReadAllText(Path.Combine(Vorlagen, "Vorlage_Paragraph11.docx")))
        Dim Sicherungen = Directory.GetFiles(Sicherung).Select(Function(d) File.ReadAllText(d)).ToArray
        Assert.Equal(32, Sicherungen.Length)
        Assert.Equal(30, Sicherungen.Count(Function(t) t = "ältere Sicherung"))
        ' One new backup is the original template, whose text starts with "Gutachten nach §11" and
        ' a line feed. The other is the version 2 template that version 3 replaced.
        Assert.Single(Sicherungen, Function(t) t.StartsWith("Gutachten nach §11" & vbLf))
        Assert.Single(Sicherungen, Function(t) t = "Gutachten nach §11, Version 2")
        Using Db As New ZalleVanBenutzerContext
            Dim Stellen = Db.Begutachtendestelles.Select(Function(b) b.BegutachtendestelleBezeichnung).ToArray
            Assert.Contains("Stelle zu Version 2", Stellen)
            Assert.Contains("Stelle zu Version 3", Stellen)
            Assert.DoesNotContain("Stelle zu Version 1", Stellen)
        End Using
        ' The version was raised to 3, the last one installed. Downloads is empty and update.sql
        ' has been removed.
        Assert.Equal("3", Wert("DokumentenVersion"))
        Assert.Empty(Directory.GetFiles(Path.Combine(Daten, "Downloads")))
        Assert.False(File.Exists(Path.Combine(Daten, "Datenbank", "update.sql")))
    End Sub

    <Fact>
    Public Sub Dokumenteupdate_beim_Start_mit_fehlerhaftem_update_sql_meldet_den_Fehler_und_behaelt_die_Version()
        Dim Daten = EigeneBenutzerdaten()
        ' The table name in this update.sql is misspelled, so the script fails. The version must
        ' stay 1, but the cleanup must still happen.
        LegeAufServer("Dokumente_2.zip", Zip({"Datenbank/update.sql", "INSERT INTO begutachtendestele(begutachtendestelle_bezeichnung) VALUES ('Tippfehler');"}))
        Call New cAppConfig().SetzeSchluesselWert("DokumenteUpdatepruefungBeiStart", "True", New cFehler)
        Dim Ergebnis As Boolean, Fehler As New cFehler
        Using Meldung As New Meldungen With {.Antwort = DialogResult.Yes}
            Call New cVorpruefungen().starteVorpruefungen(Ergebnis, Fehler)
            Assert.Contains("Bei der Installation der Dokumentenversion 2 ist ein Fehler aufgetreten.", String.Join(" | ", Meldung.Texte))
            Assert.Contains("Das Dokumenten-Update auf Version 2 schlug fehl.", Meldung.Texte.Last)
        End Using
        Assert.Equal("1", Wert("DokumentenVersion"))
        ' Aufgeräumt wie nach einem gelungenen Update, damit das nächste Update das fehlerhafte Skript nicht wiederholt.
        Assert.False(File.Exists(Path.Combine(Daten, "Datenbank", "update.sql")))
        Assert.Empty(Directory.GetFiles(Path.Combine(Daten, "Downloads")))
    End Sub

    ' Mail ----------------------------------------------------------------------------------------------------------------

    <Fact>
    Public Sub Mailskript_speichert_die_Mail_auf_dem_Server()
        ' The text contains umlauts, &, + and = to check that the script stores the body exactly
        ' as it was sent.
        Dim Text = "Es wurde eine neue Logdatei übertragen.<br><br>Verzeichnis: Prüfer & Söhne<br>Name: a+b=c.txt"
        Dim Vorhanden = Mails()
        ' SendeEmail returns 0 on success. The new mail file is found by comparing with the
        ' listing taken before the call, and it is registered in Serverdateien so that Dispose
        ' deletes it.
        Assert.Equal(0, New cEmailPerPHP().SendeEmail("gutachter@example.org", "Neue Logdatei wurde übertragen", Text))
        Dim Mail = Mails().Except(Vorhanden).Single
        Serverdateien.Add(Mail)
        ' The stored format is an An line, a Betreff line, an empty line and then the body, all
        ' joined with LF.
        Assert.Equal($"An: gutachter@example.org{vbLf}Betreff: Neue Logdatei wurde übertragen{vbLf}{vbLf}{Text}", File.ReadAllText(Mail))
    End Sub

    <Fact>
    Public Sub Mailskript_unter_falscher_Adresse_meldet_minus_1()
        ' The address is changed to a script name that does not exist on the server. SendeEmail
        ' must return -1, and no new mail file may appear.
        Call New cAppConfig().SetzeSchluesselWert("EmailPHPSkriptAdresse", Wert("EmailPHPSkriptAdresse").Replace("sende_email.php", "gibt_es_nicht.php"), New cFehler)
        Dim Vorhanden = Mails()
        Assert.Equal(-1, New cEmailPerPHP().SendeEmail("gutachter@example.org", "Betreff", "Text"))
        Assert.Equal(Vorhanden, Mails())
    End Sub

    ' Hilfen --------------------------------------------------------------------------------------------------------------

    Private Shared Function Wert(Name As String) As String
        ' Inhalt is handed to LiesSchluesselWert to be filled. Its cFehler is not checked, and
        ' Inhalt starts as Nothing.
        Dim Inhalt As String = Nothing
        Call New cAppConfig().LiesSchluesselWert(Name, Inhalt, New cFehler)
        Return Inhalt
    End Function

    ''' <summary>Frische Kopie der Benutzerdaten, als Ablageort eingetragen (Dispose trägt den alten wieder ein).</summary>
    Private Shared Function EigeneBenutzerdaten() As String
        ' The copy goes into a new folder named with a GUID. That folder, not ZalleVan inside it,
        ' is registered, so Dispose removes the whole tree.
        Dim Ordner = Path.Combine(Path.GetTempPath(), "ZalleVanUpdate_" & Guid.NewGuid.ToString("N"), "ZalleVan")
        Datenordner.Add(Path.GetDirectoryName(Ordner))
        ZipFile.ExtractToDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZalleVan_Benutzerdaten.zip"), Ordner)
        Call New cAppConfig().SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", Ordner, New cFehler)
        Return Ordner
    End Function

    Private Sub LegeAufServer(Name As String, Inhalt As Object)
        Dim Ziel = Path.Combine(Serverordner, Name)
        ' The file is registered before it is written, so Dispose also deletes a file that was
        ' only partly written.
        Serverdateien.Add(Ziel)
        ' A Byte() is written as it is, as for the broken zip. Any other Inhalt is taken as the
        ' array of name and content pairs that Zip expects.
        File.WriteAllBytes(Ziel, If(TypeOf Inhalt Is Byte(), Inhalt, Zip(Inhalt)))
    End Sub

    ''' <summary>Zip aus Paaren (Name, Inhalt); ein Inhalt ist Text oder Byte().</summary>
    Private Shared Function Zip(Eintraege As Object()) As Byte()
        Dim Ordner = Path.Combine(Path.GetTempPath(), "ZalleVanZip_" & Guid.NewGuid.ToString("N"))
        ' The loop steps by 2 through the pairs: entry i is the path and entry i+1 is the content.
        For i = 0 To Eintraege.Length - 1 Step 2
            ' Entry names containing "/" become subfolders, so the zip keeps the same relative
            ' paths, such as Datenbank/update.sql.
            Dim Datei = Path.Combine(Ordner, "inhalt", Eintraege(i))
            Directory.CreateDirectory(Path.GetDirectoryName(Datei))
            File.WriteAllBytes(Datei, If(TypeOf Eintraege(i + 1) Is Byte(), Eintraege(i + 1), Text.Encoding.UTF8.GetBytes(CStr(Eintraege(i + 1)))))
        Next
        ' The zip is written beside the "inhalt" folder, not inside it, so it cannot include
        ' itself. The whole temporary folder is deleted after its bytes are read.
        ZipFile.CreateFromDirectory(Path.Combine(Ordner, "inhalt"), Path.Combine(Ordner, "update.zip"))
        Dim Bytes = File.ReadAllBytes(Path.Combine(Ordner, "update.zip"))
        Directory.Delete(Ordner, True)
        Return Bytes
    End Function

    ''' <summary>Dokumentenversion: geänderte §11-Vorlage und ein update.sql, das eine Begutachtende Stelle anlegt.</summary>
    Private Shared Function Dokumente(Nummer As Integer, Vorlage As String) As Byte()
        ' Version N brings a new §11 template, one document Stelle_N.docx and an update.sql that
        ' inserts "Stelle zu Version N" with that file name.
        Return Zip({"Gutachtenvorlagen/Vorlage_Paragraph11.docx", Vorlage,
                    "BegutachtendeStellen/Stelle_" & Nummer & ".docx", "Stelle " & Nummer,
                    "Datenbank/update.sql", $"-- Dokumentenversion {Nummer}{vbLf}INSERT INTO begutachtendestelle(begutachtendestelle_bezeichnung, begutachtendestelle_dateiname) VALUES ('Stelle zu Version {Nummer}','Stelle_{Nummer}.docx');"})
    End Function

    Private Shared _Setup As Byte()

    ''' <summary>Kleines .NET-Programm setup.exe (Mono startet es über Process.Start): schreibt seine Argumente nach setup_lief.txt im Arbeitsordner.</summary>
    Private Shared Function Setupprogramm() As Byte()
        ' The setup program is built only on the first call, and its bytes are then cached for the
        ' rest of the test run.
        If _Setup Is Nothing Then
            Dim Ordner = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ZalleVanSetup_" & Guid.NewGuid.ToString("N"))).FullName
            ' Save access is needed so that the dynamic assembly can be written to disk as
            ' setup.exe in Ordner.
            Dim Baugruppe = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName("setup"), AssemblyBuilderAccess.Save, Ordner)
            Dim Typ = Baugruppe.DefineDynamicModule("setup", "setup.exe").DefineType("Setup", TypeAttributes.Public)
            Dim Haupt = Typ.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static, Nothing, {GetType(String())})
            Dim IL = Haupt.GetILGenerator()
            ' The IL pushes the file name, the separator and args. String.Join takes the last two,
            ' and File.WriteAllText then writes the joined arguments, resolving the relative path
            ' against the working folder.
            IL.Emit(OpCodes.Ldstr, "setup_lief.txt")
            IL.Emit(OpCodes.Ldstr, " ")
            IL.Emit(OpCodes.Ldarg_0)
            IL.Emit(OpCodes.Call, GetType(String).GetMethod("Join", {GetType(String), GetType(String())}))
            IL.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
            IL.Emit(OpCodes.Ret)
            Typ.CreateType()
            ' SetEntryPoint makes Main the entry point of the exe. The saved bytes are read back
            ' and the temporary folder is removed.
            Baugruppe.SetEntryPoint(Haupt)
            Baugruppe.Save("setup.exe")
            _Setup = File.ReadAllBytes(Path.Combine(Ordner, "setup.exe"))
            Directory.Delete(Ordner, True)
        End If
        Return _Setup
    End Function

    Private Function Mails() As String()
        Dim Ordner = Path.Combine(Serverordner, "empfangen")
        ' A missing folder yields an empty array, so the listing taken before the first mail can
        ' still be compared.
        Return If(Directory.Exists(Ordner), Directory.GetFiles(Ordner, "email_*.txt"), {})
    End Function

    Private Shared Function FreierPort() As Integer
        ' Port 0 lets the system pick a free port. The listener is stopped right away, so nothing
        ' answers on that port afterwards.
        Dim Horcher As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Horcher.Start()
        Dim Port = CType(Horcher.LocalEndpoint, Net.IPEndPoint).Port
        Horcher.Stop()
        Return Port
    End Function

End Class
