Imports System.ComponentModel
Imports System.IO
Imports System.Net

''' <summary>
''' Downloads, unpacks and installs document and program updates, and applies any update.sql to the
''' user database. The download of a program update runs asynchronously. Its progress reaches the UI
''' through AktualisiereFortschrittsbalken, and completion is signalled through the fields
''' downloadKomplett and downloadFehler. The zip and config helpers in the two fields below are
''' reused across calls.
''' </summary>
Public Class cUpdater

    ''' <summary>
    ''' Shared by the document install (EntpackeArchivMitSicherung) and the program install
    ''' (EntpackeArchiv).
    ''' </summary>
    Private MeineZip As New cZip
    ''' <summary>
    ''' Reads the target folder for document updates and stores the new DokumentenVersion after a
    ''' successful install.
    ''' </summary>
    Private MeineAppConfig As New cAppConfig

    ' Event, das den Fortschritt des Downloads aktualisiert.
    Public Event AktualisiereFortschrittsbalken(piWert As Integer)

    ' Dokumentenupdate - Download und Entpacken
    Public Sub FuehreDokumenteUpdateAus(piVersion As cVersion,
                                        ByRef poFehler As cFehler)

        ' Collects the result of each install in the loop; it is checked after every install, and
        ' the first failure ends the whole update.
        Dim MeinFehler As New cFehler
        Dim MeinLog As New cLoggen
        Dim MeineProgrammParameter As New cProgrammParameter

        ' A WebException from the synchronous download lands in the first Catch with code -1;
        ' anything else lands in the second with code -2.
        Try

            ' Hole lokalen Pfad des Downloadordners.
            Dim lOrdnerDOwnloads As String = MeineProgrammParameter.PfadDownloads

            ' Iteriere über alle Einträge der Versionsliste für Dokumente und vergleiche,
            ' ob der zugeordnete Updatelink aktueller als die aktuell installierte Version.
            ' ist. Auf die nächste aktuellere Version updaten.

            For i As Integer = UBound(piVersion.VersionenDokumenteOnline) To 0 Step -1

                ' Wenn Versionsnummer groesser  als Bisherige ...
                If piVersion.VersionenDokumenteOnline(i).VersionNummer > piVersion.VersionDokumenteInstalliert Then

                    ' Hole Dateinamen in Downloadordner
                    Dim lZielDateiname As String =
                        Path.GetFileName(piVersion.VersionenDokumenteOnline(i).DownloadPfad)


                    ' Und erstelle daraus den neuen lokalen Pfad für die Datei
                    'DownloadsOrdner + Dateiname
                    Dim lZielPfad As String = Path.Combine(lOrdnerDOwnloads, lZielDateiname)
                    ' Each entry is processed only if its VersionNummer exceeds
                    ' VersionDokumenteInstalliert, which the loop never changes. The loop runs
                    ' from the last index down to 0, so for installed 3 and online versions [2, 4,
                    ' 5] it installs 5 (index 2), then 4 (index 1), and skips 2.
                    Dim lDownloadPfad As String = piVersion.VersionenDokumenteOnline(i).DownloadPfad

                    MeinLog.Loggen("Herunterladen des Dokumente-Updates wird gestartet.", Nothing, "Info", "F", "Laden und Konfigurieren")
                    ' DownloadFile blocks until the file is written and raises no progress events,
                    ' because only ladeUpdateHerunter attaches the progress handlers.
                    Using lClient As New WebClient
                        ' Starte den Download in den Update/Downloadsindex des Programmordners
                        lClient.DownloadFile(New Uri(lDownloadPfad), lZielPfad)


                    End Using
                    MeinLog.Loggen("Herunterladen des Dokumente-Updates abgeschlossen.", Nothing, "Info", "F", "Laden und Konfigurieren")

                    ' Jetzt Pfad auf lokalem Laufwerk über Dokumenten-update-Prozess, welcher Entpackt und installiert
                    EntpackeUndInstalliereDokumenteUpdate(lZielPfad, MeinFehler, piVersion.VersionenDokumenteOnline(i).VersionNummer.ToString)

                    ' On a failed install the user is told which version failed, and the caller
                    ' receives that version's error object in place of its own.
                    If MeinFehler.Fehlercode <> 0 Then
                        MsgBox(String.Format("Bei der Installation der Dokumentenversion {0} ist ein Fehler aufgetreten. Fehlermeldung: {1}.",
                                             piVersion.VersionenDokumenteOnline(i).VersionNummer.ToString, MeinFehler.Fehlermeldung),
                                             MsgBoxStyle.Exclamation,
                                             "Fehler")
                        poFehler = MeinFehler
                        Exit Sub
                    End If

                End If

            Next

            ' Inkonsitenzprüfung durchführen zum Abschluss

            MsgBox("Aufgrund des Updates wird eine Inkosistenzprüfung durchgeführt.",
                   MsgBoxStyle.Information,
                   "Inkonsistenzprüfung wird durchgeführt.")
            ' A True result from PruefungDateienVorhanden is logged as anomalies; either way the
            ' outcome is only logged and does not change poFehler.
            Dim MeinePruefungen As New cPruefungen
            If MeinePruefungen.PruefungDateienVorhanden(True) = True Then
                MeinLog.Loggen("Bei der Inkonsistenzprüfung kam es zu Auffälligkeiten.", Nothing, "Info", "F")
            Else
                MeinLog.Loggen("Die Inkonsistenzprüfung war unauffällig.", Nothing, "Info", "F")
            End If

            ' poFehler is written through its members here and in the Catch blocks, so the caller
            ' must pass an existing cFehler instance.
            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = "Das Dokumente-Update konnte ausgeführt werden."

        Catch ex As WebException
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Web-Fehler beim Herunterladen: {ex.Message}" & Environment.NewLine &
                                     $"Status: {ex.Status}"
        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"

        End Try

    End Sub

    ''' <summary>
    ''' Runs four steps in this order: read the user-data folder from the config, unpack the archive
    ''' there with a backup, run update.sql, then record the version and clean up. The first failing
    ''' step stops the chain. On success poFehler is not assigned, so the caller's object keeps
    ''' whatever it already held.
    ''' </summary>
    Public Sub EntpackeUndInstalliereDokumenteUpdate(piUpdateDateiPfad As String,
                                                     ByRef poFehler As cFehler,
                                                     Optional piVersion As String = "leer")

        Dim lUpdateDateiPfad As String = piUpdateDateiPfad
        Dim MeinFehler As New cFehler
        Dim lPfadBenutzerspezifischeDaten As String = ""

        ' The user-data folder comes from the app config key AblageortBenutzerspezifischeDaten;
        ' without it there is nowhere to unpack, so a read error ends the install.
        MeineAppConfig.LiesSchluesselWert("AblageortBenutzerspezifischeDaten",
                                          lPfadBenutzerspezifischeDaten,
                                          MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poFehler = MeinFehler
            Return
        End If

        ' Entpacken der Zip-Datei
        MeineZip.EntpackeArchivMitSicherung(lUpdateDateiPfad,
                                            lPfadBenutzerspezifischeDaten,
                                            MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poFehler = MeinFehler
            Return
        End If

        ' Datenbankupdate durchführen
        DatenbankUpdateDurchfuehren(MeinFehler)
        ' The cleanup gets its own throwaway cFehler so that a cleanup error cannot overwrite the
        ' database error handed to the caller.
        If MeinFehler.Fehlercode <> 0 Then
            poFehler = MeinFehler
            ' Das fehlgeschlagene update.sql und der Download bleiben nicht liegen, sonst scheitert jedes spätere Update daran.
            Aufraeumen(New cFehler)
            Return
        End If

        ' Setzen der neuen Versionsnummer
        If piVersion <> "leer" Then
            ' The default "leer" marks a call without a version, which leaves DokumentenVersion
            ' untouched. When a version is given, it is written only after the database update
            ' succeeded.
            MeineAppConfig.SetzeSchluesselWert("DokumentenVersion",
                                               piVersion,
                                               MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                poFehler = MeinFehler
                Return
            End If
        End If

        ' meinfehler is the same variable as MeinFehler, since Visual Basic ignores case. Cleanup
        ' deletes update.sql and every file in the downloads folder, including the archive just
        ' installed.
        Aufraeumen(meinfehler)
        If MeinFehler.Fehlercode <> 0 Then
            poFehler = MeinFehler
            Return
        Else

        End If
    End Sub

    ''' <summary>
    ''' update.sql under PfadDokumente\OrdnerDatenbank marks pending database work. The same path is
    ''' built in SQLBefehleAusDateiHolen and Aufraeumen, so all three must stay in step.
    ''' </summary>
    Private Function DatenbankUpdateNotwendig() As Boolean

        Dim MeineProgrammParameter As New cProgrammParameter

        ' Definiere den Ort, wo sich die Datenbank befindet
        Dim lPfad = MeineProgrammParameter.PfadDokumente &
                    "\" &
                    MeineProgrammParameter.OrdnerDatenbank &
                    "\update.sql"

        ' Prüfe, ob die Datei existiert
        If File.Exists(lPfad) Then
            ' Die Datei existiert
            Return True
        Else
            ' Die Datei existiert nicht
            Return False
        End If

    End Function

    ''' <summary>
    ''' Without update.sql, poFehler is not touched, so the caller's result from the previous step
    ''' stands.
    ''' </summary>
    Private Sub DatenbankUpdateDurchfuehren(ByRef poFehler As cFehler)

        ' Funktion SQL-Befehle aus Datei holen

        Dim MeinFehler As New cFehler
        Dim lSQLBefehle() As String = Nothing
        Dim MeinLog As New cLoggen

        If DatenbankUpdateNotwendig() = True Then

            MeinLog.Loggen("Es sind Arbeiten an der Datenbank notwendig.", Nothing, "Info", "F", "Laden und Konfigurieren")

            ' A read error stops here before any command reaches the database.
            SQLBefehleAusDateiHolen(lSQLBefehle, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                poFehler = MeinFehler
                Exit Sub
            End If

            ' Funktion SQL-Befehle ausführen

            SQLBefehleAusfuehren(lSQLBefehle, MeinFehler)
            ' The execution result is passed on unchanged; the completion log line below is
            ' written whether or not execution succeeded.
            poFehler = MeinFehler

            ' Und logging auch

            MeinLog.Loggen("Arbeiten an der Datenbank abgeschlossen.", Nothing, "Info", "F", "Laden und Konfigurieren")

            End If

    End Sub

    ''' <summary>
    ''' Every line of update.sql becomes one command for SQLBefehleAusfuehren, so each statement
    ''' must fit on a single line.
    ''' </summary>
    Private Sub SQLBefehleAusDateiHolen(ByRef poSQLBefehle() As String,
                                        ByRef poFehler As cFehler)

        Dim MeineProgrammParameter As New cProgrammParameter

        Try


            ' Definiere den Pfad zur Datei "update.sql"
            Dim lPfad = MeineProgrammParameter.PfadDokumente &
                    "\" &
                    MeineProgrammParameter.OrdnerDatenbank &
                    "\update.sql"

            ' Lese die Datei "update.sql" ein und speichere sie als Array von Strings
            poSQLBefehle = IO.File.ReadAllLines(lPfad)

            ' Lösche alle Kommentarzeilen
            poSQLBefehle = LoescheKommentarZeilen(poSQLBefehle)

            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = "SQL-Datei konnte eingelesen werden."


        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es trat eine Ausnahme auf. Fehlermeldung: {ex.Message}"
        End Try

    End Sub

    ''' <summary>
    ''' Uses two passes: the first counts the lines starting with "--" so that the second can fill
    ''' an array of exactly the right size. For example, 5 lines with 2 comments give ReDim (5 - 2 -
    ''' 1) = ReDim 2, which is 3 elements. An empty or all-comment file gives ReDim -1, an empty
    ''' array.
    ''' </summary>
    Private Function LoescheKommentarZeilen(piSQLBefehle() As String) As String()

        Dim lSQLBefehlsteil() As String
        Dim lAnzahlKommentarZeilen As Integer = 0
        Dim j As Integer

        ' Datei durchlaufen und Anzahl Kommentarzeilen ermitteln
        For Each stZeile As String In piSQLBefehle
            ' Only lines whose first two characters are "--" count as comments; a comment indented
            ' by spaces is kept and executed as SQL.
            If Left(stZeile, 2) = "--" Then
                lAnzahlKommentarZeilen += 1
            End If
        Next

        '  Array dimensionieren und auffüllen
        ReDim lSQLBefehlsteil(piSQLBefehle.Length - lAnzahlKommentarZeilen - 1)
        j = 0
        For Each stZeile As String In piSQLBefehle
            If Left(stZeile, 2) <> "--" Then
                lSQLBefehlsteil(j) = stZeile
                j += 1
            End If
        Next

        Return lSQLBefehlsteil

    End Function

    ''' <summary>
    ''' Commands run one by one on a single connection without a transaction, so commands that ran
    ''' before a failing one stay applied.
    ''' </summary>
    Private Sub SQLBefehleAusfuehren(piSQLBefehle() As String,
                                     ByRef poFehler As cFehler)

        Dim MeinLog As New cLoggen
        Dim MeineProgrammParameter As New cProgrammParameter

        ' Verbindungszeichenfolge definieren

        Try
            Dim lConnectionString = $"Data Source={MeineProgrammParameter.PfadBenutzerDatenbank.Replace("\", IO.Path.DirectorySeparatorChar)};Version=3;"

            ' Verbindung herstellen und SQL-Befehle ausführen
            Using connection As New Data.SQLite.SQLiteConnection(lConnectionString)
                ' Errors while opening or executing give -2; errors while building the connection
                ' give -1 in the outer Catch.
                Try
                    connection.Open()

                    Dim lIndex As Integer = 0
                    Dim lAnzahlGesamt As Integer = piSQLBefehle.Length

                    ' Iteriere über die SQL-Befehle und führe sie aus
                    For Each command As String In piSQLBefehle
                        ' The index starts counting at 1, so the log reads "step 1 of N" through
                        ' "step N of N".
                        lIndex += 1
                        Dim lAnzahlZeilen As Integer = 0
                        Using sqlCommand As New Data.SQLite.SQLiteCommand(command, connection)
                            lAnzahlZeilen = sqlCommand.ExecuteNonQuery()
                        End Using
                        MeinLog.Loggen($"Arbeitsschritt {lIndex} von {lAnzahlGesamt} durchgeführt. {lAnzahlZeilen} Zeilen wurden geändert/hinzugefügt.", Nothing, "Info", "F", "Laden und Konfigurieren")
                    Next

                    poFehler.Fehlercode = 0
                    poFehler.Fehlermeldung = "Die Updates auf der Benutzerdatenbank wurden durchgeführt."
                Catch ex As Exception
                    poFehler.Fehlercode = -2
                    poFehler.Fehlermeldung = $"Es trat eine Ausnahme auf. Fehlermeldung: {ex.Message}"
                End Try
            End Using
        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es trat eine Ausnahme auf. Fehlermeldung: {ex.Message}"
        End Try

    End Sub

    ''' <summary>
    ''' Also called after a failed database update, so that no stale update.sql or download is left
    ''' behind for the next run.
    ''' </summary>
    Private Sub Aufraeumen(ByRef poFehler As cFehler)

        Dim MeineProgrammParameter As New cProgrammParameter
        Try

            ' Lösche die Datei update.sql im Programmdatenverzeichnis

            Dim lPfadDatei As String = ""
            lPfadDatei = MeineProgrammParameter.PfadDokumente &
                         "\" &
                         MeineProgrammParameter.OrdnerDatenbank &
                         "\update.sql"

            ' Überprüfe, ob die Datei vorhanden ist
            If File.Exists(lPfadDatei) Then
                ' Datei löschen
                File.Delete(lPfadDatei)
            End If

            ' Ermittle alle Dateien im Downloadsordner und lösche sie
            Dim lPfadDownloadsOrdner As String = ""
            lPfadDownloadsOrdner = MeineProgrammParameter.PfadDownloads
            ' GetFiles lists only the top level of the downloads folder, so subfolders and their
            ' contents stay. A file that cannot be deleted ends the loop with code -1, and the
            ' files after it remain.
            Dim lDateien() As String = Directory.GetFiles(lPfadDownloadsOrdner,
                                                          "*.*")

            For Each datei In lDateien
                File.Delete(datei)
            Next

            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = "Das Aufräumen war erfolgreich."

        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es trat ein Fehler auf in cUpdater.Aufraeumen. Fehlermeldung: {ex.Message}."
        End Try

    End Sub


    ' Programm-Update - Download und Entpacken und starten des Updates/Setups

    Public Sub FuehreProgrammUpdateAus(piVersion As cVersion,
                                       ByRef poFehler As cFehler)
        ' Sequence: download asynchronously and wait, unpack into the downloads folder, start
        ' setup.exe, then end this application.
        Dim MeinFehler As New cFehler
        Dim MeinLog As New cLoggen
        Dim MeineProgrammParameter As New cProgrammParameter

        Try
            ' Hole lokalen Pfad des Downloadordners.
            Dim lOrdnerDownloads As String = MeineProgrammParameter.PfadDownloads

            ' Ermittle den Dateinamen des Setups aus dem Online-Pfad in der Json
            Dim lDownloadDateiname As String =
                Path.GetFileName(piVersion.ProgrammDownloadPfad)

            ' Und erstelle daraus den neuen lokalen Pfad für die Datei
            'DownloadsOrdner + Dateiname
            Dim lZielPfad As String = Path.Combine(lOrdnerDownloads, lDownloadDateiname)
            Dim lDownloadPfad As String = piVersion.ProgrammDownloadPfad
            MeinLog.Loggen("Herunterladen des Programm-Updates wird gestartet.", Nothing, "Info", "F", "Laden und Konfigurieren")
            ' ladeUpdateHerunter is an Async Sub, so it returns at its first Await. It has already
            ' set downloadKomplett to False by then, which makes the wait loop below hold until
            ' OnDownloadCompleted or its Catch sets the flag.
            ladeUpdateHerunter(lDownloadPfad, lZielPfad)
            While Not downloadKomplett
                ' DoEvents keeps the UI responsive during the wait, so progress events can reach
                ' the progress bar.
                Application.DoEvents()
            End While
            ' Ein Fehler beim Herunterladen geht an die Fehlerbehandlung unten.
            If downloadFehler IsNot Nothing Then Throw downloadFehler
            MeinLog.Loggen("Herunterladen des Programm-Updates abgeschlossen.", Nothing, "Info", "F", "Laden und Konfigurieren")
            ' Jetzt Pfad auf lokalem Laufwerk über Setup-Prozeass ausführen.
            MeinLog.Loggen("Entpacken des Programm-Updates wird gestartet.", Nothing, "Info", "F", "Laden und Konfigurieren")
            ' The archive is expected to contain setup.exe, which is started from the downloads
            ' folder below.
            MeineZip.EntpackeArchiv(lZielPfad, MeineProgrammParameter.PfadDownloads & "\", MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MsgBox($"Beim Entpacken des Updates kam es zu einem Fehler. Fehlermeldung: {MeinFehler.Fehlermeldung}{vbCrLf}{vbCrLf}Programm wird beendet.",
                       MsgBoxStyle.Exclamation,
                       "Fehler beim Entpacken des Updates")
                poFehler = MeinFehler
                Exit Sub
            End If
            MeinLog.Loggen("Entpacken des Programm-Updates abgeschlossen.", Nothing, "Info", "F", "Laden und Konfigurieren")

            MsgBox($"Das Programm-Update von Version {piVersion.VersionProgrammInstalliertAlsString} auf die Version {piVersion.VersionProgrammOnlineAlsString} wird nun durchgeführt.",
                   MsgBoxStyle.Information,
                   "Programm-Update wird durchgeführt.")
            ' Setup ausführen
            Dim lAusfuehrenderPfad As String = $"{MeineProgrammParameter.PfadDownloads}setup.exe"
            Dim lArguments = "/silent"

            ' The argument is wrapped in double quotes, so setup.exe receives "/silent" including
            ' the quotes.
            Dim lMitAnfuehrungszeichen = $"""{lArguments}"""

            ' Instanziiert einen neuen ProcessStartInfo-Klasse zur Spezifierung der Startinformationen
            Dim startInfo As New ProcessStartInfo

            ' Dateipfad festlegen für die Datei, die gestartet werden soll
            startInfo.FileName = lAusfuehrenderPfad
            startInfo.Arguments = lMitAnfuehrungszeichen
            ' With UseShellExecute False the executable is started directly, and WorkingDirectory
            ' makes the downloads folder its current directory.
            startInfo.UseShellExecute = False
            startInfo.CreateNoWindow = False
            startInfo.WindowStyle = ProcessWindowStyle.Normal ' Fensterstil festlegen
            startInfo.WorkingDirectory = MeineProgrammParameter.PfadDownloads.Replace("\", IO.Path.DirectorySeparatorChar)

            ' On success the End statement terminates this application right after setup.exe
            ' starts, so the lines after this Try run only when starting fails and the Catch has
            ' already left with code -99.
            Try
                ' Prozess starten
                Process.Start(startInfo)
                End
            Catch ex As Exception
                ' Fehlerbehandlung beim Start des Prozesses
                MsgBox($"Fehler beim Starten der Installation: {ex.Message}")
                poFehler.Fehlercode = -99
                poFehler.Fehlermeldung = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"
                Exit Sub
            End Try

            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = "Das Programmupdate konnte ausgeführt werden."

        Catch ex As WebException
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Web-Fehler beim Herunterladen: {ex.Message}" & Environment.NewLine &
                                     $"Status: {ex.Status}"
        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"

        End Try


    End Sub

    ''' <summary>
    ''' Set to False in ladeUpdateHerunter and to True by OnDownloadCompleted or by that method's
    ''' Catch; FuehreProgrammUpdateAus polls it.
    ''' </summary>
    Private downloadKomplett As Boolean
    ''' <summary>
    ''' Set only in ladeUpdateHerunter's Catch; FuehreProgrammUpdateAus rethrows it so that it lands
    ''' in its own Catch blocks.
    ''' </summary>
    Private downloadFehler As Exception
    Private Sub OnDownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)

        ' Event, das den Fortschritt des Downloads aktualisiert.
        RaiseEvent AktualisiereFortschrittsbalken(e.ProgressPercentage)

    End Sub

    ''' <summary>
    ''' Runs for success, error and cancellation alike, so the flag is set in every case and the
    ''' polling loop always ends. The value -1 tells listeners to reset the progress bar, as opposed
    ''' to the 0 to 100 percentage sent during the download.
    ''' </summary>
    Private Sub OnDownloadCompleted(sender As Object, e As AsyncCompletedEventArgs)
        If e.Error IsNot Nothing Then
            MessageBox.Show($"Fehler beim Download: {e.Error.Message}", "Fehler")
        ElseIf e.Cancelled Then
            MessageBox.Show("Download wurde abgebrochen.", "Download Abgebrochen")
        Else
        End If

        ' Reset des Fortschrittsbalkens
        RaiseEvent AktualisiereFortschrittsbalken(-1)
        ' Entfernen der Ereignishandler nach Abschluss des Downloads
        downloadKomplett = True
        ' The sender is the WebClient from ladeUpdateHerunter; removing both handlers keeps the
        ' completed client from calling back again.
        RemoveHandler CType(sender, WebClient).DownloadProgressChanged, AddressOf OnDownloadProgressChanged
        RemoveHandler CType(sender, WebClient).DownloadFileCompleted, AddressOf OnDownloadCompleted
    End Sub

    ''' <summary>
    ''' The archive found here is removed by Aufraeumen after a successful document install, so this
    ''' returns False afterwards. Any error during the check shows a message and also returns False.
    ''' </summary>
    Public Function DokumentenUpdateInDownloadOrdnerVorhanden() As Boolean
        Dim meinLog As New cLoggen
        Dim MeinProgrammParameter As New cProgrammParameter
        ' Hier kommt die Logik hin, wenn es um ein Update geht und nicht um die Neuinstallation
        Try
            ' Es wird geprüft, ob es ein Updates im Downloadsverzeichnis gibt, das es eine Datei namnes dokumente.zip.
            ' Wenn es diese Datei gibt, muss ein Dokumente-Update durchgeführt werden.
            ' Wenn es diese Datei nicht gibt, muss kein Dokumente-Update durchgeführt werden.

            Dim lDokumentenUpdate As String = MeinProgrammParameter.PfadDownloads &
                                              "\dokumente.zip"
            If File.Exists(lDokumentenUpdate) = True Then
                ' Es ist ein update notwendig
                meinLog.Loggen("Im Downloads-Verzeichnis befindet sich die Datei dokumente.zip. Es muss also ein Dokumenten-Update nach erfolgtem Programm-Update durchgeführt werden.")


                Return True
            Else

                meinLog.Loggen("Im Downloads-Verzeichnis befindet sich KEINE Datei dokumente.zip. Es muss also KEIN Dokumenten-Update nach erfolgtem Programm-Update durchgeführt werden.")

                Return False
            End If

        Catch ex As Exception
            MsgBox("Bei der Ermittlung, ob ein Dokumente-Update nach der Installation eines Programmupdates notwendig ist, trat ein Fehler auf.",
                   MsgBoxStyle.Exclamation,
                   "Fehler")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The caller cannot await this Async Sub, so its result travels through downloadKomplett and
    ''' downloadFehler. The Using disposes the client only after the awaited download has finished.
    ''' </summary>
    Private Async Sub ladeUpdateHerunter(piDownloadAdresse As String,
                                         piZielPfad As String)
        Try
            Using client As New WebClient()
                AddHandler client.DownloadProgressChanged, AddressOf OnDownloadProgressChanged
                AddHandler client.DownloadFileCompleted, AddressOf OnDownloadCompleted

                ' The flag is reset before the Await, so it is already False when control returns
                ' to the polling caller.
                downloadKomplett = False
                Await client.DownloadFileTaskAsync(New Uri(piDownloadAdresse), piZielPfad)
            End Using
        Catch ex As Exception
            MessageBox.Show($"Ein Fehler ist aufgetreten: {ex.Message}")
            ' The flag is set after downloadFehler, so the caller finds the error once its loop
            ' ends.
            downloadFehler = ex
            downloadKomplett = True
        End Try

    End Sub

End Class
