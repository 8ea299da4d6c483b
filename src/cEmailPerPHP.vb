''' <summary>
''' Sends an email by posting the address, subject and text as URL-encoded form fields to a web
''' script whose address is read from the application configuration. The steps run in a fixed order:
''' look up the address, build the body and encode it as UTF-8, set the POST headers, write the
''' body, then read the response. A failed address lookup returns -2, any exception returns -1, and
''' otherwise the result is 0. Each step is logged through cLoggen.
''' </summary>
Public Class cEmailPerPHP

#Region "Attribute"

#End Region

#Region "Methoden"
    ''' <summary>
    ''' When piEmailText is omitted, the literal text "&lt;leer&gt;" is posted rather than an empty
    ''' field.
    ''' </summary>
    Public Function SendeEmail(piEmailAdresse As String,
                               piBetreff As String,
                               Optional piEmailText As String = "<leer>") As Integer
        '0 Versand erfolgreich
        '-1 Es trat ein Fehler auf. Details siehe Logbuch
        '-2 Die Adresse des EmailSkripts konnte nicht ermittelt werden.

        Dim objAppConfig As New cAppConfig
        Dim strAdresseEmailSkript As String
        Dim strPostdata As String
        Dim bDaten() As Byte
        Dim objLogger As New cLoggen
        Dim objFehler As New cFehler

        Try
            objLogger.Loggen("Adresse für das EmailSkript holen.")
            strAdresseEmailSkript = ""
            ' Only objFehler.Fehlercode decides success here; a zero code lets whatever ends up in
            ' strAdresseEmailSkript go on to WebRequest.Create.
            objAppConfig.LiesSchluesselWert("EmailPHPSkriptAdresse", strAdresseEmailSkript, objFehler)
            If objFehler.Fehlercode <> 0 Then
                objLogger.Loggen($"Es trat ein Fehler auf. Fehlercode={objFehler.Fehlercode}, Fehlermeldung={objFehler.Fehlermeldung}")
                Return -2
            End If

            'Die zu sendenden Daten
            strPostdata = $"emailadresse={System.Net.WebUtility.UrlEncode(piEmailAdresse)}&betreff={System.Net.WebUtility.UrlEncode(piBetreff)}&emailtext={System.Net.WebUtility.UrlEncode(piEmailText)}"
            'Den String in ein Byte-Array konvertieren
            bDaten = System.Text.Encoding.UTF8.GetBytes(strPostdata)


            objLogger.Loggen("Webrequest erstellen.")
            'Anfrage objekt erstellen
            Dim anfrage = System.Net.WebRequest.Create(strAdresseEmailSkript)

            With anfrage
                .Method = "POST"
                .ContentType = "application/x-www-form-urlencoded"
                ' The length comes from the byte array, which is the size of the body that is
                ' actually written; UrlEncode output is ASCII, so it equals the character count of
                ' strPostdata.
                .ContentLength = bDaten.Length
            End With

            'Als stream öffnen
            objLogger.Loggen("Webrequest durchführen.")
            ' The body has to be written and the stream closed before GetResponse, which completes
            ' the request.
            Dim str = anfrage.GetRequestStream()
            str.Write(bDaten, 0, bDaten.Length)
            'Schließen
            str.Close()

            'Antwort auslesen
            objLogger.Loggen("Antwort auslesen.")
            ' The result rests only on whether an exception occurs; an HTTP error status makes
            ' GetResponse throw a WebException, which leads to -1.
            Using antwort = anfrage.GetResponse()
                str = antwort.GetResponseStream()
                Using sr As New System.IO.StreamReader(str)
                    Dim quelle As String = sr.ReadToEnd()
                End Using
            End Using

        Catch ex As Exception
            ' Every failure ends here, including an invalid script address, network errors and
            ' HTTP errors.
            objLogger.Loggen($"Es trat ein Fehler auf. Fehlermeldung: {ex.Message}")
            Return -1
        End Try

        Return 0

    End Function
#End Region

End Class
