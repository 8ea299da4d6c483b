Public Class frmLog
    Private ProgrammParameter As New cProgrammParameter
    Private Tools As New cTools
    ''' <summary>
    ''' Loads the newest entries by descending LogtabelleId, limited to PiAnzahlDatensaetzeEinlesen.
    ''' Ordering by ID rather than by time follows the insertion order into this database.
    ''' </summary>
    Sub LogAktuelleSessionEinlesen(Optional PiAnzahlDatensaetzeEinlesen As Integer = 999999)

        ' Disabled so no button can start another load or upload while the query runs.
        Me.Enabled = False
        Me.Text = "Logfenster...Einträge werden eingelesen"
        Try
            ' Neuen Kontext der Datenbankklasse erstellen
            Using db As New Models.ZalleVanProgrammContext

                ' Die LINQ-Abfrage ausführen
                ' Die Abfrage sortiert neueste Logeinträge nach oben. Das Problem: Es werden bereits beim Start des Programms Datensätze geschrieben. Diese könnten
                ' erst später in die eigentliche Datenbank übertragen werden. Es werden auch mitten in der Abarbeitung von Anwender-Programmen Daten von der 
                ' Sicherungs-Datenbank in die Hauptdatenbank übertragen. Daher kommt es zu willkürlichen Zuordnungen einer Programm-Session zu einem Programm-Start.

                Dim LogEintraegeCollection =
                From log In db.Logtabelles
                Order By log.LogtabelleId Descending
                Select ID = log.LogtabelleId, Zeitpunkt = log.LogtabelleDatumuhrzeit, SessionID = log.LogtabelleSessionid, Meldungsart = log.LogtabelleMeldungsart, Prozedur = log.LogtabelleProzedur, Meldungstext = log.LogtabelleMeldungstext
                Take PiAnzahlDatensaetzeEinlesen

                ' Ergebnisse im DataGridView anzeigen
                dgvAlles.DataSource = LogEintraegeCollection.ToList()

                ' Optional: Spaltenbreite automatisch anpassen
                dgvAlles.AutoResizeColumns()

                ' Count sends a second query to the database. It uses the same Take, so it shows at
                ' most PiAnzahlDatensaetzeEinlesen, not the total size of the table.
                lblAnzahlLogEintraege.Text = "Anzahl Log-Einträge: " & LogEintraegeCollection.Count
            End Using
        Finally
            Me.Enabled = True
            Me.Text = "Logfenster"
        End Try
    End Sub
    Private Sub frmLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' On opening, only the newest 1000 entries are shown. The button raises the limit to
        ' 999999.
        LogAktuelleSessionEinlesen(1000)
    End Sub
    Private Sub btnLogExport_Click(sender As Object, e As EventArgs) Handles btnLogExport.Click
        ' Log-Datei schreiben
        Dim Log As New cLoggen
        Dim Tools As New cTools
        Dim LogdateiName = Tools.DatumHeute("yyyyMMdd_HHmmss") & "_logdatei.txt"
        Log.SchreibeInLogdateiAusDB(LogdateiName, True)
    End Sub

    Private Sub btnAlleEintraegeAnzeigen_Click(sender As Object, e As EventArgs) Handles btnAlleEintraegeAnzeigen.Click
        Dim Log As New cLoggen
        Log.Loggen("Alle Log-Einträge werden geladen...", Nothing, "Info", Nothing, "Laden Log-Einträge", False, 0)
        LogAktuelleSessionEinlesen(999999)

    End Sub

    Private Sub btnAnEntwicklerSenden_Click(sender As Object, e As EventArgs) Handles btnAnEntwicklerSenden.Click
        Dim Lizenz As New cLizenz
        Dim Rueckmeldung As New cRueckmeldung
        Dim Hardware As New cHardware
        Dim FTP As New cFTP
        Dim Log As New cLoggen
        Dim Tools As New cTools
        Dim ProgrammParameter As New cProgrammParameter
        Dim Fehler As New cFehler
        Dim HardwareId As String
        Dim Zip As New cZip
        ' The early Exit Sub paths below skip the final frmStatus.Hide, so each one must hide the
        ' status window itself.
        Log.StatussenStatusFenster("Übertragung Logdatei", "Übertragung Logdatei", True)
        Try
            ' Log-Datei in lokale Datei im lokalen Dateipfad zwischenspeichern
            Dim Logdateiname As String = Tools.DatumHeute("yyyyMMdd_HHmmss") & "_logdatei_db.txt"
            Log.Loggen($"Schreibe Logdatei {Logdateiname} auf lokale Festplatte.", Nothing, "Info", "F", Nothing, False, 0)
            Log.SchreibeInLogdateiAusDB(Logdateiname, False)

            ' Schritt 1: Internetverbindung prüfen
            Log.Loggen("Internetverbindung wird geprüft.", Nothing, "Info", "F", Nothing, False, 0)
            If Not Lizenz.IstComputerMitInternetVerbunden Then
                Log.Loggen("Es konnte keine Internetverbindung aufgebaut werden. Die Übertragung wird abgebrochen.", Nothing, "FEHLER", "F", Nothing, False, 0)
                ValdaRex_statisch.frmStatus.Hide()
                Exit Sub 'Funktion verlassen
            Else
                Log.Loggen("Es konnte eine Internetverbindung aufgebaut werden.", Nothing, "Info", "F", Nothing, False, 0)
            End If


            ' Schritt 2: Hardware-ID ermitteln
            Log.Loggen("HardwareID wird ermittelt.", Nothing, "Info", "F", Nothing, False, 0)
            Hardware.ErmittleHardwareId2(HardwareId, Fehler)
            If Fehler.Fehlercode <> 0 Then
                Log.Loggen($"Fehlercode {Fehler.Fehlercode}: {Fehler.Fehlermeldung}", Nothing, "F", Nothing, Nothing, False, 0)
                ValdaRex_statisch.frmStatus.Hide()
                Exit Sub 'Funktion verlassen
            End If

            ' Schritt 3: Logdatei schreiben

            Log.Loggen($"Schreibe Logdatei {Logdateiname}.", Nothing, "Info", "F", Nothing, False, 0)
            ' Rückmeldung holen
            Lizenz.HoleLizenzDaten2(HardwareId, Rueckmeldung, Fehler)
            If Fehler.Fehlercode <> 0 Then
                Log.Loggen($"Fehlercode {Fehler.Fehlercode}: {Fehler.Fehlermeldung}", Nothing, "F", Nothing, Nothing, False, 0)
                ValdaRex_statisch.frmStatus.Hide()
                Exit Sub 'Funktion verlassen
            End If

            ' Rückmeldung auswerten
            Dim LizenzId As Integer = Rueckmeldung.HoleRueckmeldungsWert("id")
            Dim LizenzEmailadresse As String = Rueckmeldung.HoleRueckmeldungsWert("email_adresse")
            Dim EmailSichereVariante As String = System.Text.RegularExpressions.Regex.Replace(LizenzEmailadresse, "[^a-zA-Z0-9]", "_")
            Dim LogdateiPfad = $"{LizenzId}_{EmailSichereVariante}"

            ' Schritt 4: Logdatei an PHP-Skript übergeben
            ' Der Dateiname mit E-Mailadresse des Anwenders
            Dim Dateiname = $"{Format(Now, "yyyyMMdd_HHmmss")}_{LizenzId}_{EmailSichereVariante}_logdatei.txt"

            ' The folder and the file name are joined without a separator, so PfadLogateien must
            ' end with one. This must be the same place SchreibeInLogdateiAusDB wrote to.
            Dim quell_pfad_lokale_logdatei As String = $"{ProgrammParameter.PfadLogateien}{Logdateiname}"

            ' Logdatei übertragen
            Log.Loggen($"Versende Logdatei nach {Dateiname}.", Nothing, "Info", "F", Nothing, False, 0)
            SendeLogdateiPerHTTPS(quell_pfad_lokale_logdatei, Dateiname)

            ' Aufräumen: Lokale Dateien nicht mehr brauchen
            Log.Loggen("Lösche temporäre Logdatei.", Nothing, "Info", "F", Nothing, False, 0)
            ' By the time SendeLogdateiPerHTTPS hands back control, it has already read the
            ' content into memory or exited early, so deleting here does not cut the upload short.
            Kill(quell_pfad_lokale_logdatei)

        Catch ex As Exception
            Log.Loggen($"Senden der Logdatei fehlgeschlagen. Message={ex.Message}, Stacktrace={ex.StackTrace}", Nothing, "FEHLER", "F", Nothing, False, 0)
            MsgBox("Das Senden der Logdatei war fehlerhaft.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Logdatei übertragen")
        End Try
        ' SendeLogdateiPerHTTPS is an Async Sub that is not awaited, so this line can run while
        ' the POST is still in progress. The upload hides the window again itself on success.
        frmStatus.Hide()
    End Sub
    ''' <summary>
    ''' FTP variant of the upload. It stores the file in a server folder named
    ''' "&lt;id&gt;_&lt;email&gt;" and reports success or failure from the return value of
    ''' SchreibeDateiNachFTP.
    ''' </summary>
    Private Sub btnAnEntwicklerSenden_Click_ftp(sender As Object, e As EventArgs)
        Dim Lizenz As New cLizenz
        Dim Rueckmeldung As New cRueckmeldung
        Dim Hardware As New cHardware
        Dim FTP As New cFTP
        Dim Log As New cLoggen
        Dim Tools As New cTools
        Dim ProgrammParameter As New cProgrammParameter
        Dim Fehler As New cFehler

        Log.StatussenStatusFenster("Übertragung Logdatei", "Übertragung Logdatei", True)
        Dim HardwareId As String
        ' Log-Datei in lokale Datei im lokalen Dateipfad zwischenspeichern
        Dim Logdateiname As String = Tools.DatumHeute("yyyyMMdd_HHmmss") & "_logdatei_db.txt"
        Log.SchreibeInLogdateiAusDB(Logdateiname, False)
        ' Schritt 1: Internetverbindung prüfen
        If Lizenz.IstComputerMitInternetVerbunden = False Then
            Log.Loggen("Es konnte keine Internetverbindung aufgebaut werden. Die Übertragung wird abgebrochen.", Nothing, "FEHLER", "F", Nothing, False, 0)
            ValdaRex_statisch.frmStatus.Hide()
            Exit Sub 'Funktion verlassen
        Else
            Log.Loggen("Es konnte eine Internetverbindung aufgebaut werden.", Nothing, "Info", "F", Nothing, False, 0)
        End If

        ' Schritt 2: Hardware-ID ermitteln
        Hardware.ErmittleHardwareId2(HardwareId, Fehler)
        If Fehler.Fehlercode <> 0 Then
            Log.Loggen($"Fehlercode {Fehler.Fehlercode}: {Fehler.Fehlermeldung}", Nothing, "F", Nothing, Nothing, False, 0)
            ValdaRex_statisch.frmStatus.Hide()
            Exit Sub 'Funktion verlassen
        End If

        ' Schritt 3 : Lizenz -Rückmeldung holen
        Lizenz.HoleLizenzDaten2(HardwareId, Rueckmeldung, Fehler)
        If Fehler.Fehlercode <> 0 Then
            Log.Loggen($"Fehlercode {Fehler.Fehlercode}: {Fehler.Fehlermeldung}", Nothing, "F", Nothing, Nothing, False, 0)
            ValdaRex_statisch.frmStatus.Hide()
            Exit Sub 'Funktion verlassen
        End If

        ' Lizenzdaten vorbereiten
        Dim LizenzId As Integer = Rueckmeldung.HoleRueckmeldungsWert("id")
        Dim LizenzEmailadresse As String = Rueckmeldung.HoleRueckmeldungsWert("email_adresse")

        Dim EmailSichereVariante As String = System.Text.RegularExpressions.Regex.Replace(LizenzEmailadresse, "[^a-zA-Z0-9]", "_")

        Dim LogdateiPfad = $"{LizenzId}_{EmailSichereVariante}"

        ' Schritt 4: Logdatei auf FTP-Server kopieren
        ' Dateiname der Logdatei auf dem Server
        Dim lokaleLogdatei = $"{Format(Now, "yyyyMMdd_HHmmss")}_logdatei.txt"

        Dim vollstaendigerLokalerLogdateiname As String = $"{ProgrammParameter.PfadLogateien}{Logdateiname}"

        ' Logdatei übertragen
        If FTP.SchreibeDateiNachFTP(vollstaendigerLokalerLogdateiname, LogdateiPfad, lokaleLogdatei) = True Then
            MsgBox("Senden der Logdatei war erfolgreich.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Logdatei übertragen")
        Else
            MsgBox("Das Senden der Logdatei war fehlerhaft.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Logdatei übertragen")
        End If

        frmStatus.Hide()

    End Sub
    ' Diese Prozedur versendet die Logdatei per htts-Protkoll auf den Server der von der Lizenzdatenbank verwendet wird.
    Private Async Sub SendeLogdateiPerHTTPS(piQuellPfad As String, piZielDateiName As String)
        ' Used only when the key LogdateiPHPSkriptAdresse is blank. A failed read does not fall
        ' back to this address; it aborts the upload.
        Dim phpTargetUrl = "http://logempfang.example/empfange_logdatei.php"
        Dim AppConfig As New cAppConfig
        Dim LogdateiPhpSkriptAdresse As String = ""
        Dim Fehler As New cFehler
        Dim Log As New cLoggen
        Try

            ' Schritt 1: Hole die PHP-Adresse ein. Bevorzugt aus Konfigurationsdatei gutachten.ini
            AppConfig.LiesSchluesselWert("LogdateiPHPSkriptAdresse", LogdateiPhpSkriptAdresse, Fehler)
            If Fehler.Fehlercode <> 0 Then
                Log.Loggen($"Schlüssel LogdateiPHPSkriptAdresse konnte nicht gelesen werden. Fehlercode={Fehler.Fehlercode}, Fehlermeldung={Fehler.Fehlermeldung}", Nothing, "Info", "F", Nothing, False, 0)
                Exit Sub
            End If
            If Not String.IsNullOrWhiteSpace(LogdateiPhpSkriptAdresse) Then
                phpTargetUrl = LogdateiPhpSkriptAdresse
            End If
            If Not System.IO.File.Exists(piQuellPfad) Then
                Log.Loggen($"Logdatei {piQuellPfad} konnte nicht gefunden werden.", Nothing, "Info", "F", Nothing, False, 0)
                Exit Sub
            End If
            Log.Loggen($"Logdatei wird übertragen.", Nothing, "Info", "F", Nothing, False, 0)
            ' Read before the first Await. The caller resumes there and deletes the file straight
            ' away, so reading it after any Await would find it gone.
            Dim logContent As String = System.IO.File.ReadAllText(piQuellPfad)

            ' Schritt 2: Initialisiere HttpClient
            Using client As New System.Net.Http.HttpClient()
                ' The timeout covers the whole POST, including sending the file. When it expires,
                ' PostAsync throws, the Catch below handles it, logs it and informs the user.
                client.Timeout = TimeSpan.FromSeconds(5) ' Timeout setzen
                Dim SatzErfolgreich As String

                ' Schritt 3: Aufbau des MultipartFormDataContent
                Dim formData As New System.Net.Http.MultipartFormDataContent()
                ' The part's file name is always the same. The name to store the file under is
                ' sent in the separate zieldateiname field.
                formData.Add(New System.Net.Http.StringContent(logContent, System.Text.Encoding.UTF8), "logdatei", "meine_logdatei.txt")
                formData.Add(New System.Net.Http.StringContent(piZielDateiName), "zieldateiname")

                ' Schritt 4: Senden der Anfrage
                Dim response As System.Net.Http.HttpResponseMessage = Await client.PostAsync(phpTargetUrl, formData)

                ' Schritt 5: Antwort verarbeiten
                SatzErfolgreich = Await response.Content.ReadAsStringAsync()

                ' This throws on a non-2xx status, after the body was read. The "transferred" log
                ' entry and the success box therefore appear only for 2xx responses.
                response.EnsureSuccessStatusCode() ' Sicherstellen, dass der Statuscode erfolgreich ist
                Log.Loggen($"Logdatei wurde übertragen.", Nothing, "Info", "F", Nothing, False, 0)

                MsgBox("Die Logdatei wurde erfolgreich übertragen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Übertragung erfolreich")
                frmStatus.Hide()
            End Using
        Catch ex As Exception
            Log.Loggen($"Bei der Übertragung der Logdatei ist ein Fehler aufgetreten. Message={ex.Message}, Stacktrace={ex.StackTrace}", Nothing, "FEHLER", Nothing, Nothing, False, 0)
            MsgBox("Das Senden der Logdatei war fehlerhaft.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Logdatei übertragen")
        End Try
    End Sub
End Class
