Imports System.IO
Imports Renci.SshNet

''' <summary>
''' Checks whether a newer program version is on the update server. It reads the remote version over
''' SFTP and compares it numerically with the installed version. If the user agrees, it downloads
''' setup.exe into the temporary folder and starts it. Progress and errors are reported through
''' statussen.
''' </summary>
Public Class cUpdateralt
    'Die alte Klasse zur Prüfung auf Programmupdates.
    'Es wurde mit FTP angefangen, FTPS funktionierte nicht, SCFTP funktionert nun - daher alt und neu.

    Const SFTPUser As String = "<SFTP_USER>"
    Const SFTPKennwort As String = "<SFTP_PASSWORD>"
    Const SFTPAdresse As String = "sftp.updates.example"


    ''' <summary>
    ''' Supplies the installed version (SoftwareVersion) and the temporary download folder
    ''' (PfadTemp) used by pruefeAufNeueVersion.
    ''' </summary>
    Dim ProgrammParameter As cProgrammParameter = New cProgrammParameter()

    ''' <summary>
    ''' Each failure step logs through statussen and leaves the sub early, so no exception from
    ''' connecting, reading or downloading reaches the caller. A malformed version string can still
    ''' throw from version2number.
    ''' </summary>
    Public Sub pruefeAufNeueVersion()

        Dim sftp As SftpClient = New SftpClient(SFTPAdresse, SFTPUser, SFTPKennwort)

        statussen("Baue SFTP-Verbindung auf.")
        Try
            ' If Connect throws, the client is disposed and the check ends without any message
            ' box.
            sftp.Connect()
        Catch
            statussen("Konnte keine SFTP-Verbindung aufbauen.", "FEHLER")
            sftp.Dispose()
            statussen("Ende.")
            Exit Sub
        End Try

        statussen("Prüfe auf aktuell vorliegende Versionsnummer.")
        Dim lesePfad = "/aktuelle_version.txt"
        Dim txtinhalt
        Dim neueVersion
        Try
            txtinhalt = sftp.ReadAllLines(lesePfad)
            ' Only the first line of the remote file is used as the version. An empty file makes
            ' the index access throw, which is reported as an unreadable version.
            neueVersion = txtinhalt(0)
            statussen("Versionsnummer konnte gelesen werden: " & neueVersion)
        Catch
            statussen("Konnte keine Versionsnummer lesen.", "FEHLER")
            sftp.Disconnect()
            statussen("Breche SFTP-Verbindung ab.")
            statussen("Ende.")
            Exit Sub
        End Try

        Dim lokaleVersion
        lokaleVersion = ProgrammParameter.SoftwareVersion
        statussen("Version auf dem Computer installiert=" & lokaleVersion)
        statussen("Version online gefunden=" & neueVersion)

        If version2number(lokaleVersion) < version2number(neueVersion) Then
            statussen("Version auf dem Computer ist veraltet.")

            Dim nachricht = ("Auf dem Computer ist die Version " & lokaleVersion.ToString & " installiert." & vbCrLf &
                        "Online ist die Version " & neueVersion.ToString & " verfügbar." & vbCrLf & vbCrLf &
                        "Soll die neue Version heruntergeladen und installiert werden?")

            Dim antwort = MessageBox.Show(nachricht, "Neue Version installieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If antwort = DialogResult.Yes Then
                statussen("Herunterladen neuer Version wurde gestartet...")
                ' PfadTemp is concatenated directly with "setup.exe", so it has to end with a path
                ' separator.
                My.Computer.FileSystem.CreateDirectory(ProgrammParameter.PfadTemp)
                ' FileMode.Create overwrites a setup.exe left over from an earlier download.
                Dim localStream = New FileStream(ProgrammParameter.PfadTemp & "setup.exe", FileMode.Create)
                Try
                    sftp.DownloadFile("/" & neueVersion & "/setup.exe", localStream)
                    ' The stream is closed before the installer is started, so the file is
                    ' completely written and no longer held open by this process.
                    localStream.Close()
                    statussen("Herunterladen neuer Version abgeschlossen...")
                    statussen("SFTP-Verbindung wird geschlossen.")
                    sftp.Disconnect()
                    statussen("Starte Installation.")
                    Diagnostics.Process.Start(ProgrammParameter.PfadTemp & "setup.exe")
                    ' Application.Exit closes the forms but does not abort this method, so the
                    ' final "Ende." status is still sent.
                    Application.Exit()
                Catch
                    statussen("Beim Herunterladen der neuen Version ist ein Fehler aufgetreten...", "FEHLER")
                    MessageBox.Show("Beim Herunterladen oder Starten der neuen Version ist ein Fehler aufgetreten.", "Update fehlgeschlagen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    localStream.Close()
                    sftp.Dispose()
                    ' The whole temporary folder is deleted with all its contents, not only
                    ' setup.exe.
                    My.Computer.FileSystem.DeleteDirectory(ProgrammParameter.PfadTemp, FileIO.DeleteDirectoryOption.DeleteAllContents)
                End Try
            Else
                statussen("Neue Version wird nicht heruntergeladen.")
                statussen("Die neue Version kann jederzeit heruntergeladen und installiert werden.")
                statussen("SFTP-Verbindung wird geschlossen.")
                sftp.Disconnect()
                sftp.Dispose()
            End If
        Else
            statussen("Version auf dem Computer ist aktuell oder neuer.")
            statussen("SFTP-Verbindung wird geschlossen.")
            sftp.Disconnect()
        End If
        statussen("Ende.")

    End Sub
    ''' <summary>
    ''' The input needs at least four dot-separated parts, otherwise indexing strTeilen throws. The
    ''' ordering only holds while each part has at most two digits: a longer part is not cut off and
    ''' shifts the following digits.
    ''' </summary>
    Private Function version2number(piVersion As String) As Integer

        ' Die Version wird im Format aa.bb.cc.dd übergeben
        ' Die Funktion überführt diese zu einem Integer low-end zu high-end.
        ' Parameter der Funktion ist die Version im String-Format

        ' Eingabe: die Versionsnummer im String-Format
        ' Rückgabe: die Versionsnummer im Integer-Format mit aufgefüllten Nullen
        ' (ein Update wird durch numerischen Vergleich der Integer ermittelt)

        Dim strTeilen() As String

        strTeilen = Split(piVersion, ".")
        Dim eVersion As String
        eVersion = strTeilen(0).PadLeft(2, "0"c) & strTeilen(1).PadLeft(2, "0"c) & strTeilen(2).PadLeft(2, "0"c) & strTeilen(3).PadLeft(2, "0"c)

        Dim [eNum] As Integer
        ' This implicit string-to-Integer conversion throws for non-numeric parts. The call in
        ' pruefeAufNeueVersion is outside any Try, so that exception reaches its caller.
        [eNum] = eVersion
        Return [eNum]

    End Function
    Private Sub statussen(piText As String, Optional piArt As String = "INFO")
        'piArt = INFO, WARNUNG, FEHLER
    End Sub

End Class
