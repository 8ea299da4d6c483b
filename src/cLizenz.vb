Imports System.Net

''' <summary>
''' Decides at program start whether the program may run. Online, it asks a license server about
''' this machine's hardware ID. Offline, it falls back to a locally stored date of the last
''' successful online check.
''' </summary>
Public Class cLizenz

    ''' <summary>
    ''' Returns True in only two cases. The first is offline with the last online check at most 14
    ''' days ago. The second is online with a license whose "aktiviert" is "1" and "gueltig" is
    ''' "ja"; that path also stores today's date. Every other path logs an error and returns False.
    ''' Example: offline, last check 10 days ago, so it logs 4 remaining days and returns True.
    ''' </summary>
    Public Function StartIstErlaubt() As Boolean

        ' Filled ByRef by TageSeitLetztemOnlineLizenzCheck. It is only read in the offline branch.
        Dim piAnzahlTage As Integer = Nothing
        ' Set once a trial license has been created in case "1". It later decides whether an
        ' unactivated license ends the start at once or the user is offered a resend or an address
        ' change.
        Dim pi_LizenzWurdeNeuAngelegt = False

        Dim oHW As New cHardware
        Dim oProgParam As New cProgrammParameter
        Dim oLog As New cLoggen
        Dim oAppConfig As New cAppConfig
        Dim oFehler As New cFehler

        ' HW-ID ermitteln.
        Dim hwId As String = oHW.ErmittleHardwareId()
        ' The same hardware ID is sent with every server request below, both to fetch and to
        ' create the license.
        oLog.Loggen("Hardware-ID=" & hwId, , "Info", "F", "Lizenzprüfung")

        ' Internetverbindung zum Lizenzserver prüfen.
        ' Falls nicht, jeweils prüfen, vor wieviel Tagen und Lizenz (zuletzt) geprüft wurde.
        ' Sind mehr als 14 Tage vergangen, ohne die Lizenz online zu prüfen, ist eine Internetverbindung notwendig.
        oLog.Loggen("Internetverbindung prüfen.", , "Info", "F", "Lizenzprüfung")
        ' Every outcome of the offline branch returns here, so the server is never contacted
        ' without a working connection.
        If Not IstComputerMitInternetVerbunden() Then
            TageSeitLetztemOnlineLizenzCheck(piAnzahlTage, oFehler)
            ' A nonzero code comes either from the unreadable config key or from a stored date
            ' that could not be parsed. Without a known last check, the start is refused.
            If oFehler.Fehlercode <> 0 Then
                oLog.Loggen($"Es konnte keine Internetverbindung aufgebaut werden und es konnte nicht ermittelt werden, wann die Lizenz das letzte mal online geprüft wurde.{vbCrLf}{vbCrLf}" &
                                                           $" Bitte stellen Sie eine Internetverbindung her und starten Sie ZalleVan neu, um die Lizenz online zu prüfen.{vbCrLf}{vbCrLf}Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False
            ElseIf piAnzahlTage > 14 Then
                oLog.Loggen($"Es konnte keine Internetverbindung aufgebaut werden und die Lizenz wurde das letzte mal vor {piAnzahlTage} Tagen online geprüft.{vbCrLf}{vbCrLf}" &
                                                           $" Bitte stellen Sie eine Internetverbindung her und starten Sie ZalleVan neu, um die Lizenz online zu prüfen.{vbCrLf}{vbCrLf}Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False
            Else
                ' Internetverbindung nicht notwendig, Lizenz wurde seit höchstens 14 Tagen nicht online geprüft.
                oLog.Loggen($"Der letzte Online-Lizenz-Check ist {piAnzahlTage} Tage her. Es bleiben noch {14 - piAnzahlTage} Tage Zeit, den Lizenzcheck vorzunehmen, indem beim Start von ZalleVan eine Internetverbindung vorliegt.", , "Info", "F", "Lizenzprüfung")
                ' The stored date is not touched offline, so the 14-day window keeps counting from
                ' the last successful online check.
                Return True
            End If
        End If


        oLog.Loggen("Es konnte eine Internetverbindung aufgebaut werden.", , "Info", "F", "Lizenzprüfung")
        oLog.Loggen("Lizenzdaten holen...", , "Info", "F", "Lizenzprüfung")
        ' The response is read by key ("code", "meldung", "aktiviert", "gueltig" and others). All
        ' later decisions use whichever response oRueckmeldung holds at that point.
        Dim oRueckmeldung As cRueckmeldung = HoleLizenzDaten(hwId)

        ' The code is compared as a string, so only the exact texts "-1", "1" and "0" reach their
        ' cases.
        Select Case oRueckmeldung.HoleRueckmeldungsWert("code")

            Case "-1" ' keine Hardware-ID übergeben oder wurde mit leerem Wert übergeben.
                oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",,"Info")
                oLog.Loggen("Es wurde keine Hardware-ID an den Lizenz-Server übermittelt. Damit kann die Lizenz nicht geprüft werden.

Bitte wenden Sie sich an den Hersteller der Software. Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False

            ' The server does not know this machine yet. A trial license is created with an e-mail
            ' address entered in the registration dialog.
            Case "1"  'Es existiert noch kein Eintrag zu der mitgegebenen Hardware-ID (also zum Rechner). 
                oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",,"Info")
                oLog.Loggen("Es wird versucht eine Test-Lizenz anzulegen.", , "Fehler", "F", "Lizenzprüfung")
                Using frm As New frmRegistrierung
                    Dim eMailAdresse As String = ""
                    ' Cancelling the dialog ends the start, because no license can be created
                    ' without an address.
                    If frm.ShowDialog = DialogResult.OK Then
                        eMailAdresse = frm.txtEmailAdresse.Text
                        oLog.Loggen("Es wurde eine E-Mail-Adresse eingegeben.", , "Info", "F", "Lizenzprüfung")
                    Else
                        oLog.Loggen("Es wurde keine E-Mail-Adresse eingegeben. Das Programm wird abgebrochen", , "Info", "F", "Lizenzprüfung")
                        oLog.Loggen("Es wurde keine E-Mail-Adresse eingegeben. Damit kann die Lizenz nicht angelegt werden.

Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                        Return False
                    End If
                    ' The creation response replaces the fetch response. Its "code" is checked
                    ' next, with "0" meaning success.
                    oRueckmeldung = LizenzAnlegen(hwId, eMailAdresse)
                    pi_LizenzWurdeNeuAngelegt = True
                End Using

                If oRueckmeldung.HoleRueckmeldungsWert("code") <> "0" Then
                    oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",,"Info")
                    oLog.Loggen("Es konnte keine Test-Lizenz angelegt werden.

Bitte wenden Sie sich an den Hersteller der Software. Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                    Return False
                Else
                    oLog.Loggen("Die Daten der neu angelegten Test-Lizenz werden ermittelt.", , "Info", "F", "Lizenzprüfung")
                    oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",,"Info")
                    ' The license is fetched again so the activation and validity checks below
                    ' read the fields of the newly created license, rather than the creation
                    ' response.
                    oRueckmeldung = HoleLizenzDaten(hwId)
                    If oRueckmeldung.HoleRueckmeldungsWert("code") <> "0" Then
                        oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",,"Info")
                        oLog.Loggen("Die Daten der neu angelegten Test-Lizenz konnten nicht ermittelt werden.

Bitte wenden Sie sich an den Hersteller der Software. Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                        Return False
                    Else
                        ' Die Test-Lizenz wurde erfolgreich angelegt. Es kann also weitergemacht werden.
                    End If
                End If

            ' Nothing more happens here; the fetched data flows straight into the activation check
            ' below.
            Case "0"  'Es wurden Einträge zu der übermittelten Hardware-ID gefunden. (Die Hardware-ID ist dem Lizenz-Server bekannt.)
                oLog.Loggen($"{oRueckmeldung.HoleRueckmeldungsWert("meldung")} (Code {oRueckmeldung.HoleRueckmeldungsWert("code")})",, "Info")

            ' Any other code, including an empty or missing one, ends the start.
            Case Else
                oLog.Loggen("Unbekannter Rückmeldungscode.",, "Info")
                oLog.Loggen("Es gab bei der Ermittlung der Lizenzdaten einen unbekannten Rückmeldecode.

Bitte wenden Sie sich an den Hersteller der Software. Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False

        End Select

        ' Ist die ermittelte Lizenz bereits aktiviert?
        If oRueckmeldung.HoleRueckmeldungsWert("aktiviert") <> "1" Then
            ' Any value of "aktiviert" other than exactly "1" counts as not activated.
            oLog.Loggen("Die ermittelte Lizenz ist noch nicht aktiviert. Bitte aktivieren Sie die Lizenz, indem Sie dem Aktivierungslink in der zugeschickten E-Mail folgen.", , "Info", "F", "Lizenzprüfung")

            ' A license created during this run has just triggered an activation mail, so the
            ' start ends directly. For an older license, the user may request a resend or change
            ' the address.
            If Not pi_LizenzWurdeNeuAngelegt Then
                Dim result = MsgBox("Die ermittelte Lizenz ist noch nicht aktiviert.

Bitte aktivieren Sie die Lizenz, indem Sie den Bestätigungslink in der zugeschickten E-Mail folgen. Möchten Sie den Link noch einmal zugeschickt bekommen oder die hinterlegte E-Mail-Adresse ändern?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Lizenzprüfung")
                If result = MsgBoxResult.Yes Then
                    Using frm As New frmRegistrierung
                        ' The dialog is prefilled with the address the server returned for this
                        ' license, so confirming it unchanged amounts to a resend.
                        Dim eMailAdresse As String = oRueckmeldung.HoleRueckmeldungsWert("email_adresse")
                        frm.txtEmailAdresse.Text = eMailAdresse
                        If frm.ShowDialog = DialogResult.OK Then
                            eMailAdresse = frm.txtEmailAdresse.Text
                            oLog.Loggen("Es wurde eine neue E-Mail-Adresse eingegeben.", , "Info", "F", "Lizenzprüfung")
                        Else
                            oLog.Loggen("Es wurde keine E-Mail-Adresse eingegeben. Das Programm wird abgebrochen", , "Info", "F", "Lizenzprüfung")
                            oLog.Loggen("Es wurde keine E-Mail-Adresse eingegeben. Damit kann die Lizenz nicht angelegt werden.

Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                            Return False
                        End If
                        ' The same LizenzAnlegen call serves for resending and for changing the
                        ' address. The server's "code" tells whether it worked.
                        oRueckmeldung = LizenzAnlegen(hwId, eMailAdresse)
                        If oRueckmeldung.HoleRueckmeldungsWert("code") <> "0" Then
                            oLog.Loggen("Fehler bei der Anlage der Lizenz oder der Änderung der E-Mail-Adresse: " & oRueckmeldung.HoleRueckmeldungsWert("meldung"),,"Info")
                            oLog.Loggen("Fehler bei der Anlage der Lizenz oder der Änderung der E-Mail-Adresse: " & oRueckmeldung.HoleRueckmeldungsWert("meldung") & "

Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                            Return False
                        Else
                            oLog.Loggen("Die E-Mail-Adresse der Lizenz wurde geändert. Eine neue Aktivierungs-Mail wurde versendet.", , "Info", "F", "Lizenzprüfung")
                            oLog.Loggen("Die E-Mail-Adresse der Lizenz wurde geändert. Eine neue Aktivierungs-Mail wurde versendet. Bitte folgen Sie dem Aktivierungslink in der E-Mail um die Aktivierung der Lizenz vorzunehmen.

Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                            ' Even on success the start ends, because the license stays
                            ' unactivated until the link in the new mail is followed.
                            Return False
                        End If
                    End Using
                Else
                    oLog.Loggen("Das Programm wird nun beendet.", , "Fehler", "F", "Lizenzprüfung")
                    Return False
                End If
            Else
                oLog.Loggen("Die ermittelte Lizenz ist noch nicht aktiviert.

Bitte aktivieren Sie die Lizenz, indem Sie dem Aktivierungslink in der zugeschickten E-Mail folgen.

Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False
            End If
        Else

            ' Ist die Lizenz noch gültig?
            If oRueckmeldung.HoleRueckmeldungsWert("gueltig") <> "ja" Then
                ' Only the exact value "ja" counts as valid. The validity range from the response
                ' is shown so the user can see when the license ran out.
                oLog.Loggen("Die ermittelte Lizenz ist nicht (mehr) gültig. Der Gültigkeitszeitraum erstreckte sich von " & oRueckmeldung.HoleRueckmeldungsWert("gueltig_von") & " bis " & oRueckmeldung.HoleRueckmeldungsWert("gueltig_bis") & ".",,"Info")
                oLog.Loggen("Die ermittelte Lizenz ist nicht (mehr) gültig. Der Gültigkeitszeitraum erstreckte sich von " & oRueckmeldung.HoleRueckmeldungsWert("gueltig_von") & " bis " & oRueckmeldung.HoleRueckmeldungsWert("gueltig_bis") & ".

Bitte wenden Sie sich an den Hersteller der Software um eine Lizenz zu erwerben. Das Programm wird beendet.", , "Fehler", "F", "Lizenzprüfung")
                Return False
            Else
                ' Die Lizenz ist aktiviert und gültig.
                AktualisiereLizenzPruefDatum()
                ' The date stored just before this return restarts the 14-day offline window.
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a form-encoded body for the create action and posts it through SkriptAusfuehren. The
    ''' e-mail address is escaped for the form body, and a Nothing address is sent as an empty
    ''' value.
    ''' </summary>
    Public Function LizenzAnlegen(PiHardwareId As String, PiEmailAdresse As String) As cRueckmeldung

        Dim oLog As New cLoggen
        Dim oRueckmeldung As New cRueckmeldung
        oRueckmeldung = SkriptAusfuehren("aktion=LizenzAnlegen&hardwareid=" & PiHardwareId & "&emailadresse=" & Uri.EscapeDataString(If(PiEmailAdresse, "")))
        Return oRueckmeldung

    End Function

    ''' <summary>
    ''' Posts the fetch action for the given hardware ID and returns the parsed server response.
    ''' Network or config failures come back as a response, not as an exception.
    ''' </summary>
    Public Function HoleLizenzDaten(PiHardwareId As String) As cRueckmeldung

        Dim oLog As New cLoggen
        Dim oRueckmeldung As New cRueckmeldung
        oRueckmeldung = SkriptAusfuehren("aktion=HoleLizenzDaten&hardwareid=" & PiHardwareId)
        Return oRueckmeldung

    End Function

    ''' <summary>
    ''' Fetches the license data and reports the outcome through poErgebnis instead of inside the
    ''' response. On failure, poRueckmeldung is set to Nothing. The caller must pass a non-null
    ''' poErgebnis, because the success and exception paths write into its fields.
    ''' </summary>
    Public Sub HoleLizenzDaten2(piHardwareId As String, ByRef poRueckmeldung As cRueckmeldung, ByRef poErgebnis As cFehler)

        Dim oLog As New cLoggen
        Dim oFehlerSkriptAusfuehren As New cFehler

        Try
            SkriptAusfuehren2("aktion=HoleLizenzDaten&hardwareid=" & piHardwareId, poRueckmeldung, oFehlerSkriptAusfuehren)
            If oFehlerSkriptAusfuehren.Fehlercode <> 0 Then
                ' The caller's reference is replaced by the inner error object, so its code and
                ' message are those from SkriptAusfuehren2.
                poErgebnis = oFehlerSkriptAusfuehren
                poRueckmeldung = Nothing
                Exit Sub
            Else
                poErgebnis.Fehlercode = 0
                poErgebnis.Fehlermeldung = "Die Lizenzdaten konnten erfolgreich geholt werden."
                Exit Sub
            End If
        Catch ex As Exception
            oLog.Loggen($"Die Lizenzdaten konnten nicht geholt werden. Fehlermeldung: {ex.Message}",,"Info")
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = $"Die Lizenzdaten konnten nicht geholt werden. Fehlermeldung: {ex.Message}"
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Reads the server address from the config key "LizenzPHPSkriptAdresse", posts the UTF-8 body
    ''' and passes the whole response text to ErstelleRueckmeldung. Failures never throw to the
    ''' caller; they yield a response built from a text starting with "Fehler;".
    ''' </summary>
    Private Function SkriptAusfuehren(PiPostDaten As String) As cRueckmeldung

        Dim oRueckmeldung As New cRueckmeldung
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(PiPostDaten)
        Dim oConf As New cAppConfig
        Dim eigeneAdresse As String = ""
        Dim oLog As New cLoggen
        Dim oFehler As New cFehler

        ' The address is read before any network work. If the read fails, the method returns early
        ' without a request.
        oConf.LiesSchluesselWert("LizenzPHPSkriptAdresse", eigeneAdresse, oFehler)
        If oFehler.Fehlercode <> 0 Then
            oRueckmeldung.ErstelleRueckmeldung($"Fehler;Fehler in cLizenz.SkriptAusfuehren. Fehlercode={oFehler.Fehlercode}, Fehlermeldung={oFehler.Fehlermeldung}")
            Return oRueckmeldung
        End If

        Try
            ' Send the PostData to the WebPage
            Dim Request As System.Net.WebRequest = System.Net.WebRequest.Create(eigeneAdresse)
            With Request
                .Method = "POST"
                .ContentType = "application/x-www-form-urlencoded"
                ' ContentLength must equal the UTF-8 byte count, not the string length, and must
                ' be set before the request stream is opened.
                .ContentLength = bytes.Length
            End With
            ' Schreibe die Daten in den Request Stream.
            Dim requestStream As IO.Stream = Request.GetRequestStream()
            requestStream.Write(bytes, 0, bytes.Length)
            ' The request stream must be closed before GetResponse, which sends the body and waits
            ' for the answer.
            requestStream.Close()

            ' Hole die Antwort 
            Dim Response As System.Net.WebResponse = Request.GetResponse()
            ' The variable is reused for the response stream. Closing it and the response
            ' afterwards releases the connection.
            requestStream = Response.GetResponseStream()
            Dim sr As IO.StreamReader = New IO.StreamReader(requestStream)
            'Lies den Stream
            Dim resultat As String = sr.ReadToEnd()

            ' schliesse alle streams
            sr.Close()
            requestStream.Close()
            Response.Close()
            'Ergebnis ausgeben
            oRueckmeldung.ErstelleRueckmeldung(resultat)

        Catch ex As Exception
            oLog.Loggen($"cLizenz.SkriptAusfuehren. Fehlermeldung: {ex.Message}",,"Info")
            oRueckmeldung.ErstelleRueckmeldung("Fehler;Fehler in cLizenz.SkriptAusfuehren")
        End Try

        Return oRueckmeldung

    End Function

    ''' <summary>
    ''' Does the same post as SkriptAusfuehren but hands back results through ByRef parameters:
    ''' poRueckmeldung is the parsed response or Nothing, and poErgebnis holds the status code.
    ''' </summary>
    Private Sub SkriptAusfuehren2(PiPostDaten As String, ByRef poRueckmeldung As cRueckmeldung, ByRef poErgebnis As cFehler)

        Dim oRueckmeldung As New cRueckmeldung
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(PiPostDaten)
        Dim oConf As New cAppConfig
        Dim eigeneAdresse As String = ""
        Dim oFehler As New cFehler
        Dim oLog As New cLoggen

        oConf.LiesSchluesselWert("LizenzPHPSkriptAdresse", eigeneAdresse, oFehler)
        If oFehler.Fehlercode <> 0 Then
            oRueckmeldung.ErstelleRueckmeldung($"Fehler;Fehler in cLizenz.SkriptAusfuehren. Fehlercode={oFehler.Fehlercode}, Fehlermeldung={oFehler.Fehlermeldung}")
            ' On a config failure the caller receives Nothing and the config reader's own error
            ' object.
            poRueckmeldung = Nothing
            poErgebnis = oFehler
            Exit Sub
        End If

        Try
            ' Send the PostData to the WebPage
            Dim Request As System.Net.WebRequest = System.Net.WebRequest.Create(eigeneAdresse)
            With Request
                .Method = "POST"
                .ContentType = "application/x-www-form-urlencoded"
                .ContentLength = bytes.Length
            End With
            ' Schreibe die Daten in den Request Stream.
            Dim requestStream As IO.Stream = Request.GetRequestStream()
            requestStream.Write(bytes, 0, bytes.Length)
            requestStream.Close()

            ' Hole die Antwort 
            Dim Response As System.Net.WebResponse = Request.GetResponse()
            requestStream = Response.GetResponseStream()
            Dim sr As IO.StreamReader = New IO.StreamReader(requestStream)
            'Lies den Stream
            Dim resultat As String = sr.ReadToEnd()

            ' schliesse alle streams
            sr.Close()
            requestStream.Close()
            Response.Close()
            'Ergebnis ausgeben
            oRueckmeldung.ErstelleRueckmeldung(resultat)
            poRueckmeldung = oRueckmeldung
            ' This path writes into the caller's object rather than replacing it, so poErgebnis
            ' must not be Nothing on entry.
            poErgebnis.Fehlercode = 0
            poErgebnis.Fehlermeldung = "Das Skript konnte erfolgreich ausgeführt werden."

        Catch ex As Exception
            oLog.Loggen($"cLizenz.SkriptAusfuehren. Fehlermeldung: {ex.Message}",,"Info")
            ' On any exception the response is discarded and the code is -1, with the exception
            ' message kept.
            poRueckmeldung = Nothing
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = $"Das Skript konnte nicht ausgeführt werden. Fehlermeldung: {ex.Message}"
        End Try

    End Sub

    ''' <summary>
    ''' Tests connectivity with a GET to a well-known public site. It returns True only for status
    ''' 200. Timeouts, name resolution failures and error statuses raise exceptions with
    ''' HttpWebRequest; these are logged and yield False.
    ''' </summary>
    Public Function IstComputerMitInternetVerbunden() As Boolean

        Dim oLog As New cLoggen
        Try
            Dim request As HttpWebRequest = CType(CType(HttpWebRequest.Create("http://www.google.com/"), WebRequest), HttpWebRequest)
            ' The timeout is in milliseconds. A slow but working connection can therefore still be
            ' treated as offline.
            request.Timeout = 500
            Using response As HttpWebResponse = CType(CType(request.GetResponse(), WebResponse), HttpWebResponse)
                If response.StatusCode = HttpStatusCode.OK Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            oLog.Loggen($"cLizenz.IstComputerMitInternetVerbunden2. Fehlermeldung: {ex.Message}",,"Info")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Computes whole days since the date stored under "DatumLizenzGeprueft". The date is parsed as
    ''' "dd.MM.yyyy" with German culture, matching the format AktualisiereLizenzPruefDatum writes.
    ''' Failures set the days to 0 and a nonzero code in poFehler.
    ''' </summary>
    Public Sub TageSeitLetztemOnlineLizenzCheck(ByRef poAnzahlTage As Integer, ByRef poFehler As cFehler)

        Dim oConf As New cAppConfig
        Dim ci As New Globalization.CultureInfo("de-DE")
        Dim oFehler As New cFehler
        Dim piDatumLizenzGeprueft As String = ""

        oConf.LiesSchluesselWert("DatumLizenzGeprueft", piDatumLizenzGeprueft, oFehler)
        ' If the config read fails, the caller's error object is replaced by the reader's. Callers
        ' must check the code rather than trust the 0 days.
        If oFehler.Fehlercode <> 0 Then
            poAnzahlTage = 0
            poFehler = oFehler
            Exit Sub
        End If

        Try
            ' ParseExact throws for any text not in exactly this format. The catch turns that into
            ' code -2.
            Dim datumLizenzGeprueft As Date = Date.ParseExact(piDatumLizenzGeprueft, "dd.MM.yyyy", ci)
            Dim datumHeute As Date = Now
            Dim diffDatum As TimeSpan = datumHeute.Subtract(datumLizenzGeprueft)

            ' The parsed date is midnight and Now includes the time, and Days truncates. Example:
            ' checked 3 days ago and now it is 18:00, so the span is 3 days 18 hours and Days is
            ' 3.
            poAnzahlTage = diffDatum.Days
            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = $"Tage seit letztem Online Lizenz Check konnten ermittelt werden."
        Catch ex As Exception
            poAnzahlTage = 0
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Tage seit letztem Online Lizenz Check konnten nicht ermittelt werden. Fehlermeldung: {ex.Message}"
        End Try

    End Sub

    ''' <summary>
    ''' Stores today as the date of the last successful online check. The result of the config write
    ''' is only logged, not returned, so a failed write goes unnoticed by StartIstErlaubt.
    ''' </summary>
    Private Sub AktualisiereLizenzPruefDatum()

        Dim oConf As New cAppConfig
        Dim oToolBox As New cTools
        ' The format must stay identical to the one ParseExact expects in
        ' TageSeitLetztemOnlineLizenzCheck. Otherwise every offline start fails with code -2.
        Dim heutigesDatum = oToolBox.DatumHeute("dd.MM.yyyy")
        Dim oLog As New cLoggen
        Dim oFehler As New cFehler

        oLog.Loggen($"Aktualisiere das DatumLizenzGeprueft auf {heutigesDatum}",,"Info")
        oConf.SetzeSchluesselWert("DatumLizenzGeprueft", heutigesDatum, oFehler)
        oLog.Loggen($"cLizenz.AktualisiereLizenzPruefDatum. Fehlercode={oFehler.Fehlercode}, Fehlermeldung={oFehler.Fehlermeldung}",,"Info")

    End Sub

End Class
