' Reads, appends to and uploads files on an SFTP server through SSH.NET, with host, user and
' password taken from the application configuration. The constructor reads the three settings once
' and builds a shared client, which the read and append methods connect and disconnect around each
' call. If any setting fails to load, the client stays Nothing and those methods report failure.
' Appending reads the whole file through the read method, adds one line and writes all lines back,
' so it needs two connections. The upload method works on its own: it rereads the settings, checks
' the internet connection, uploads through a separate client and then sends a notification mail.
Imports Renci.SshNet
Imports System.Management
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text.Unicode

Public Class cFTP

    Private Log As cLoggen

    Private SFTPUser As String = ""
    Private SFTPKennwort As String = ""
    Private SFTPAdresse As String = ""

    ''' <summary>
    ''' Shared by LiesTextDatei and HaengeAnTextdateiAn. It stays Nothing when the constructor stops
    ''' early, and neither method creates it.
    ''' </summary>
    Private client As Renci.SshNet.SftpClient

    ''' <summary>
    ''' One error object is reused for all three setting reads, and the check right after each read
    ''' decides whether the constructor goes on.
    ''' </summary>
    Private MeinFehler As cFehler
    Private MeineAppConfig As cAppConfig

    ''' <summary>
    ''' Stops at the first setting that fails to load and only logs it, so the object is still
    ''' created but has no client. Unexpected exceptions are shown in a message box and not
    ''' rethrown.
    ''' </summary>
    Public Sub New()
        Try
            Log = New cLoggen
            MeineAppConfig = New cAppConfig
            MeinFehler = New cFehler

            MeineAppConfig.LiesSchluesselWert("SFTPAdresse", SFTPAdresse, MeinFehler)

            If MeinFehler.Fehlercode <> 0 Then
                Log.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPAdresse. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Exit Sub
            End If

            MeineAppConfig.LiesSchluesselWert("SFTPKennwort", SFTPKennwort, MeinFehler)

            If MeinFehler.Fehlercode <> 0 Then
                Log.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPKennwort. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Exit Sub
            End If

            MeineAppConfig.LiesSchluesselWert("SFTPUser", SFTPUser, MeinFehler)

            If MeinFehler.Fehlercode <> 0 Then
                Log.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPUser. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Exit Sub
            End If

            ' Only creates the client. The connection is opened per call by the methods that use
            ' it.
            client = New SftpClient(SFTPAdresse, SFTPUser, SFTPKennwort)

        Catch ex As Exception
            MsgBox($"Bei der Deklaration der Variablen in {Me.GetType.Name} ist etwas schief gegangen. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}")

        End Try
    End Sub

    ''' <summary>
    ''' Returns every line of a file at the server root, so "liste.txt" is read as "/liste.txt". Any
    ''' failure, including a missing client, yields a one-element array holding "FEHLER". A file
    ''' whose only line is that word therefore looks the same as an error.
    ''' </summary>
    Public Function LiesTextDatei(PiDateiname As String) As String()
        Dim lines As String()

        Try
            client.Connect()

            lines = client.ReadAllLines("/" & PiDateiname)

        Catch ex As Exception
            ' ReDim discards any partial result and leaves only the marker.
            ReDim lines(0)
            lines(0) = "FEHLER"

        End Try

        ' This runs after both the success and the error path, so each read ends its own
        ' connection. Without settings there is no client and nothing to end.
        client?.Disconnect()
        Return lines

    End Function

    ''' <summary>
    ''' Returns True only when both the read and the rewrite succeed. The file must already be
    ''' readable, so a missing file is not created here.
    ''' </summary>
    Public Function HaengeAnTextdateiAn(PiDateiname As String, PiZeile As String) As Boolean
        Dim lines As String()

        lines = LiesTextDatei(PiDateiname)
        ' Without the old content the write-back would replace the file with the error marker.
        If lines.Length = 1 AndAlso lines(0) = "FEHLER" Then Return False
        ' Grows the array by one slot. For example, three lines (UBound 2) become four, and the
        ' new line lands at index 3.
        ReDim Preserve lines(UBound(lines) + 1)
        lines(UBound(lines)) = PiZeile

        Try
            client.Connect()

            ' Overwrites the whole remote file with the old lines plus the new one.
            client.WriteAllLines("/" & PiDateiname, lines)

            client.Disconnect()

            Log.Loggen("Schreiben der Datei " & PiDateiname & " war erfolgreich.", PiMeldungsart:="Fehler")

            Return True
        Catch ex As Exception
            Log.Loggen("Schreiben der Datei " & PiDateiname & " ist fehlgeschlagen.", PiMeldungsart:="Fehler")

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses its own helpers and client and leaves the class fields alone. Returns False when a
    ''' setting or the mail address cannot be read, when there is no internet connection, or when
    ''' any step throws. Otherwise it returns True once the mail send has been attempted.
    ''' </summary>
    Public Function SchreibeDateiNachFTP(piQuellDateiPfad As String, piVerzeichnisName As String, piDateiName As String) As Boolean
        Dim MeineAppConfig As New cAppConfig
        Dim MeineEmailPerPHP As New cEmailPerPHP
        Dim MeinLog As New cLoggen
        Dim MeineLizenz As New cLizenz
        Dim MeinFehler As New cFehler

        Dim QuellDateiname As String
        Dim SFTPAdresse As String = ""
        Dim SFTPUser As String = ""
        Dim SFTPKennwort As String = ""

        Dim EmpfaengerEMailAdresse As String = ""
        Dim EmailText As String
        Dim EmailSendenIstOK As Integer

        MeinLog.Loggen("Ermittlung Basisdaten...", , "Info", "F")

        Try
            QuellDateiname = piQuellDateiPfad
            MeineAppConfig.LiesSchluesselWert("SFTPAdresse", SFTPAdresse, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MeinLog.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPAdresse. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Return False
            End If

            MeineAppConfig.LiesSchluesselWert("SFTPUser", SFTPUser, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MeinLog.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPUser. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Return False
            End If

            MeineAppConfig.LiesSchluesselWert("SFTPKennwort", SFTPKennwort, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MeinLog.Loggen($"Fehler beim Lesen des Schlüsselwertes SFTPKennwort. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Return False
            End If

            MeinLog.Loggen("Ermittlung Basisdaten abgeschlossen", , "Info", "F")

            ' Checked before any client is built, so an offline machine fails without a connection
            ' attempt.
            If Not MeineLizenz.IstComputerMitInternetVerbunden Then
                MeinLog.Loggen("Es konnte keine Internetverbindung aufgebaut werden. Die Übertragung wird abgebrochen.", , "Info", "F")
                Return False
            End If

            MeinLog.Loggen("Es konnte eine Internetverbindung aufgebaut werden.", , "Info", "F")

            MeinLog.Loggen("FTP-Client erstellen", , "Info", "F")
            Dim MeinFTPClient As New Renci.SshNet.SftpClient(SFTPAdresse, SFTPUser, SFTPKennwort)

            MeinLog.Loggen("Mit FTP-Server verbinden", , "Info", "F")
            MeinFTPClient.Connect()

            MeinLog.Loggen($"Prüfen, ob Verzeichnis {piVerzeichnisName} existiert.", , "Info", "F")
            ' Creates the target directory when it is missing, so the upload below has a place to
            ' write to.
            If Not MeinFTPClient.Exists(piVerzeichnisName) Then
                MeinLog.Loggen($"Verzeichnis {piVerzeichnisName} existiert noch nicht, anlegen.", , "Info", "F")
                MeinFTPClient.CreateDirectory(piVerzeichnisName)
            Else
                MeinLog.Loggen($"Verzeichnis {piVerzeichnisName} existiert bereits.", , "Info", "F")
            End If

            MeinLog.Loggen("Logdatei einlesen und hochladen.", , "Info", "F")
            Using FileStream = File.OpenRead(QuellDateiname)
                ' The remote path joins directory and file name with a slash, so "logs" and
                ' "a.txt" give "logs/a.txt". The typed Nothing selects the UploadFile overload
                ' that takes a progress callback, with no callback given.
                MeinFTPClient.UploadFile(FileStream, $"{piVerzeichnisName}/{piDateiName}", CType(Nothing, Action(Of ULong)))
            End Using

            MeinLog.Loggen($"Logdatei wurde nach {piDateiName} übertragen.", , "Info", "F")

            MeinLog.Loggen("Verbindung zum FTP-Server lösen", , "Info", "F")
            MeinFTPClient.Disconnect()

            ' The address is read only after the upload. A missing address therefore returns False
            ' even though the file is already on the server.
            EmpfaengerEMailAdresse = ""
            MeineAppConfig.LiesSchluesselWert("EmailAdresse", EmpfaengerEMailAdresse, MeinFehler)

            If MeinFehler.Fehlercode <> 0 Then
                MeinLog.Loggen($"Fehler beim Ermitteln des Schlüsselwertes EmailAdresse. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", PiMeldungsart:="Info")
                Return False
            End If

            EmailText = $"Es wurde eine neue Logdatei übertragen.<br><br>Verzeichnis: {piVerzeichnisName}<br>Name: {piDateiName}"

            EmailSendenIstOK = MeineEmailPerPHP.SendeEmail(EmpfaengerEMailAdresse, "Neue Logdatei wurde übertragen", EmailText)

        Catch ex As Exception
            MeinLog.Loggen("Fehler beim Hochladen der Logdatei auf den FTP-Server.", , "Info", "F")

            Return False
        End Try

        Return True

    End Function

End Class
