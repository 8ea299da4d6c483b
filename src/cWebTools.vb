' Sends form-encoded POST requests to server scripts whose base address comes from the
' PHPSkriptAdresse config key, and returns the response text. It also holds a helper that turns
' semicolon-separated, CR-delimited text into a two-dimensional string array. The config reader
' and an error holder are created once per instance and reused by each call.
Imports System.Net
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Text

Public Class cWebTools

    Private MeineAppConfig As cAppConfig
    Private MeinFehler As cFehler
    Private MeineRueckmeldung As cRueckmeldung

    Public Sub New()
        MeineAppConfig = New cAppConfig
        MeinFehler = New cFehler
        MeineRueckmeldung = New cRueckmeldung
    End Sub

#Region "web-2-array"
    ''' <summary>
    ''' Rows are split on CR alone, and the column count comes from the first row. Example: "a;b"
    ''' &amp; CR &amp; "c;d" &amp; CR gives three rows of two columns: (a,b), (c,d), and a final
    ''' empty row whose cells stay Nothing. With CR LF line ends, the LF stays at the start of each
    ''' later row's first cell.
    ''' </summary>
    Private Function string2array(piString As String) As Array
        Dim antwortStringBlock As String() = Split(piString, Chr(13), , CompareMethod.Binary) 'Chr(13) ist das CR

        Dim Zaehler_AnzahlValuePakete As Integer = CInt(antwortStringBlock.Length)
        Dim Zaehler_ValuesInPaket As Integer = CInt(antwortStringBlock(0).Split(";").Length)

        'Wertepaare einlesen
        Dim antwortArray(Zaehler_AnzahlValuePakete - 1, Zaehler_ValuesInPaket - 1) As String
        For Zaehler_values = 0 To Zaehler_AnzahlValuePakete - 1
            If antwortStringBlock(Zaehler_values) <> "" Then
                Dim valueBlock As String() = Split(antwortStringBlock(Zaehler_values), ";")
                For Zaehler_ValueTeil = 0 To Zaehler_ValuesInPaket - 1
                    antwortArray(Zaehler_values, Zaehler_ValueTeil) = valueBlock(Zaehler_ValueTeil)
                Next
            End If
        Next
        Return antwortArray
    End Function
#End Region
    ''' <summary>
    ''' The script name is appended directly to the configured address, so the address must end
    ''' where a name can follow, for example with "/". On success, poErgebnis holds the whole
    ''' response body and the code is 0. A missing key or any network or server error gives Nothing
    ''' and -1.
    ''' </summary>
    Public Sub SkriptAusfuehren(piSkriptname As String, PiPostDaten As String, ByRef poErgebnis As String, ByRef poFehler As cFehler)
        Dim pdata As Byte() = Encoding.UTF8.GetBytes(PiPostDaten)

        Dim PHPSkriptAdresse As String = ""
        Dim MeineLoggfunktionen As cLoggen = New cLoggen
        MeineAppConfig.LiesSchluesselWert("PHPSkriptAdresse", PHPSkriptAdresse, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = Nothing
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = "Der Schlüsselwert PHPSkriptAdresse konnte nicht ermittelt werden."
            Exit Sub
        End If

        Try
            Dim anfrage As Net.WebRequest = Net.WebRequest.Create(PHPSkriptAdresse & piSkriptname)
            With anfrage
                .Method = "POST"
                .ContentType = "application/x-www-form-urlencoded"
                ' ContentLength is the UTF-8 byte count, which is larger than the character count
                ' when the text contains umlauts or other non-ASCII characters.
                .ContentLength = pdata.Length
            End With

            ' The body is written and closed before GetResponse, which completes the request and
            ' waits for the reply.
            Dim daten As IO.Stream = anfrage.GetRequestStream
            Try
                daten.Write(pdata, 0, pdata.Length)
            Finally
                daten.Close()
            End Try
            Dim antwortText As String
            Using antwort As System.Net.WebResponse = anfrage.GetResponse()
                daten = antwort.GetResponseStream()
                Using read As New IO.StreamReader(daten)
                    antwortText = read.ReadToEnd()
                End Using
            End Using

            poErgebnis = antwortText
            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = "Das Skript konnte erfolgreich ausgeführt werden."
        Catch ex As Exception
            MeineLoggfunktionen.Loggen($"cUpdater.SkriptAusfuehren. Fehlermeldung: {ex.Message}")
            poErgebnis = Nothing
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Das Skript konnte nicht ausgeführt werden. Fehlermeldung: {ex.Message}"
        End Try


    End Sub

End Class
