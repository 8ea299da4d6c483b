' Reads the installed program version and the installed document version, fetches the newest
' program and document versions from a web script, and reports whether an update is possible. The
' constructor runs every lookup once through HoleJetztVersionen, and both update checks run it
' again before comparing, so the fields always hold the most recent results. Versions are kept
' both as display strings and as Long numbers for comparison. The program-version lookup also
' rewrites the uninstall entry's DisplayVersion and DisplayName under the current user's registry
' when they differ from the running version. Each lookup reports its outcome through a cFehler
' object: code 0 on success, negative codes on failure.
Imports Microsoft.Win32

Public Class cVersion
    Private Const constRegistrySchluesselPfad = "Software\Microsoft\Windows\CurrentVersion\Uninstall\{921885C9-9FB8-4ADB-949A-7D1044BD31DC}_is1"
    ''' <summary>
    ''' Online document versions, one entry per line of the server response; every path through
    ''' HoleVersionenDokumenteOnline leaves at least one element, which DokumenteUpdateMoeglich
    ''' relies on by reading index 0.
    ''' </summary>
    Private arrVersionen() As sVersion
    ''' <summary>
    ''' Comparable form of the running program version built by HoleVersionProgrammInstalliert; it
    ''' stays 0 if the version does not have exactly four parts.
    ''' </summary>
    Private lngVersionProgrammInstalliert As Long
    Private lngVersionProgrammOnline As Long
    Private strVersionProgrammInstalliert As String
    Private strVersionProgrammOnline As String
    Private strProgrammDownloadPfad As String
    Private lngVersionDokumenteInstalliert As Long
    Private lngVersionDokumenteOnline As Long
    Private strVersionDokumenteInstalliert As String
    Private strVersionDokumenteOnline As String
    Private strDokumenteDownloadPfad As String

    ''' <summary>
    ''' One online version entry; art is always set to "Dokumente" by the code in this class.
    ''' </summary>
    Structure sVersion
        Dim art As String
        Public versionNummer As Long
        Dim versionString As String
        Dim downloadPfad As String
    End Structure

    Sub New()
        HoleJetztVersionen()
    End Sub

    Private Sub HoleJetztVersionen()
        ' A single error object is passed to every lookup, so each call overwrites the previous
        ' result and none of them is read here. The installed program version must be read before
        ' the registry check, because that check compares against strVersionProgrammInstalliert.
        Dim loFehler As New cFehler

        HoleVersionProgrammInstalliert(loFehler)
        PruefeUndSetzeVersionInRegistry(loFehler)
        HoleVersionProgrammOnline(loFehler)
        HoleVersionDokumenteInstalliert(loFehler)
        HoleVersionenDokumenteOnline(loFehler)
    End Sub
    Public Property VersionenDokumenteOnline() As sVersion()
        Get
            Return arrVersionen
        End Get
        Set
            arrVersionen = Value
        End Set
    End Property

    Public Property VersionProgrammInstalliert() As Long
        Get
            Return lngVersionProgrammInstalliert
        End Get
        Set
            lngVersionProgrammInstalliert = Value
        End Set
    End Property
    Public Property VersionProgrammOnline() As Long
        Get
            Return lngVersionProgrammOnline
        End Get
        Set
            lngVersionProgrammOnline = Value
        End Set
    End Property
    Public Property VersionDokumenteInstalliert() As Long
        Get
            Return lngVersionDokumenteInstalliert
        End Get
        Set
            lngVersionDokumenteInstalliert = Value
        End Set
    End Property
    Public Property VersionDokumenteOnline() As Long
        Get
            Return lngVersionDokumenteOnline
        End Get
        Set
            lngVersionDokumenteOnline = Value
        End Set
    End Property

    Public Property VersionProgrammInstalliertAlsString() As String
        Get
            Return strVersionProgrammInstalliert
        End Get
        Set
            strVersionProgrammInstalliert = Value
        End Set
    End Property
    Public Property VersionProgrammOnlineAlsString() As String
        Get
            Return strVersionProgrammOnline
        End Get
        Set
            strVersionProgrammOnline = Value
        End Set
    End Property
    Public Property VersionDokumenteInstalliertAlsString() As String
        Get
            Return strVersionDokumenteInstalliert
        End Get
        Set
            strVersionDokumenteInstalliert = Value
        End Set
    End Property
    Public Property VersionDokumenteOnlineAlsString() As String
        Get
            Return strVersionDokumenteOnline
        End Get
        Set
            strVersionDokumenteOnline = Value
        End Set
    End Property

    Public Property DokumenteDownloadPfad() As String
        Get
            Return strDokumenteDownloadPfad
        End Get
        Set
            strDokumenteDownloadPfad = Value
        End Set
    End Property
    Public Property ProgrammDownloadPfad() As String
        Get
            Return strProgrammDownloadPfad
        End Get
        Set
            strProgrammDownloadPfad = Value
        End Set
    End Property

    Public Sub HoleVersionProgrammInstalliert(ByRef poFehler As cFehler)
        Try
            Dim strVersion = My.Application.Info.Version.ToString

            strVersionProgrammInstalliert = strVersion
            'am punkt trennen und numerische werte zusammenstellen
            Dim strArrWerte = strVersion.Split(".")
            Dim strWert = ""

            'jede komponente auf 4 stellen auffüllen
            'wenn array = 4 stellen hat, alle werte durchlaufen, mit führenden 0-en auffüllen
            If strArrWerte.Length = 4 Then
                For Each stelle In strArrWerte
                    strWert = strWert & stelle.PadLeft(4, "0")
                Next
                lngVersionProgrammInstalliert = CLng(strWert)
                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = "Installierte Programmversion wurde erfolgreich ermittelt."
            Else
                poFehler.Fehlercode = -2
                poFehler.Fehlermeldung = "Es gibt nicht genau 4 Teile der Versionsnummer."
            End If

        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es ist ein Fehler in cVersion.HoleVersionProgrammInstalliert aufgetreten: {ex.Message}."
        End Try
    End Sub


    Public Sub HoleVersionProgrammOnline(ByRef poFehler As cFehler)
        Try
            Dim loWebTools As New cWebTools
            Dim loFehler As New cFehler
            Dim loProgrammParameter As New cProgrammParameter
            Dim strParameter As String = ""
            Dim strSkriptname As String = "hole_versionen.php"
            Dim strData As String = ""

            'wenn im Debug-Modus dann anderen Pfad!
            If cProgrammParameter.DebugModus Then
                ' The extra debug=true parameter is the only difference between debug and normal
                ' requests.
                strParameter = "aktion=HoleVersion" & "&" & "art=Programm" & "&" & "debug=true"
            Else
                strParameter = "aktion=HoleVersion" & "&" & "art=Programm"
            End If

            'Skriptaufruf ausführen
            loWebTools.SkriptAusfuehren(strSkriptname, strParameter, strData, loFehler)


            If loFehler.Fehlercode = 0 Then             'wenn ok, dann fillen
                ' Strings.Replace returns Nothing for an empty response, so an empty answer takes
                ' the Else branch below.
                strData = Replace(strData, "<br>", vbCr)
                If Not IsNothing(strData) Then
                    ' The response is read as semicolon-separated fields: field 4 is the version
                    ' text, 1 the download path and 3 the numeric version, converted implicitly to
                    ' Long. Fewer than five fields, or a non-numeric field 3, throws and ends in
                    ' the Catch, which resets all three values.
                    strVersionProgrammOnline = strData.Split(";")(4)
                    strProgrammDownloadPfad = strData.Split(";")(1)
                    lngVersionProgrammOnline = strData.Split(";")(3)
                Else
                    strVersionProgrammOnline = ""
                    strProgrammDownloadPfad = ""
                    lngVersionProgrammOnline = 0
                End If


                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = "Online-Programmversion wurde erfolgreich ermittelt."

            Else
                ' Because poFehler is ByRef, the caller's variable now points to the web tool's
                ' own error object.
                poFehler = loFehler
                strVersionProgrammOnline = ""
                strProgrammDownloadPfad = ""
                lngVersionProgrammOnline = 0
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es ist ein Fehler in cVersion.HoleVersionProgrammOnline aufgetreten: {ex.Message}."
            strVersionProgrammOnline = ""
            strProgrammDownloadPfad = ""
            lngVersionProgrammOnline = 0
        End Try
    End Sub

    Public Sub HoleVersionDokumenteInstalliert(ByRef poFehler As cFehler)
        Try
            Dim loAppConfig As New cAppConfig
            Dim loFehler As New cFehler
            Dim strVersion As String = ""

            ' The installed document version comes from the app configuration key
            ' "DokumentenVersion".
            loAppConfig.LiesSchluesselWert("DokumentenVersion", strVersion, loFehler)

            If loFehler.Fehlercode = 0 Then             'wenn ok, dann fillen
                strVersionDokumenteInstalliert = strVersion
                ' The same text is converted implicitly to Long; a non-numeric value throws and
                ' ends in the Catch with code -1.
                lngVersionDokumenteInstalliert = strVersion

                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = "Die installierte Dokumentenversion konnte ermittelt werden."
            Else
                ' On a failed read the two document fields keep their previous values.
                poFehler = loFehler
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es ist ein Fehler in cVersion.HoleVersionDokumenteInstalliert aufgetreten: {ex.Message}."
        End Try
    End Sub

    Public Function DokumenteUpdateMoeglich() As Boolean
        'Versionen aktuallisieren
        HoleJetztVersionen()

        'wenn die installierte version kleiner als die online ist, dann geht es!
        If lngVersionDokumenteInstalliert < arrVersionen(0).versionNummer Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Sub HoleVersionenDokumenteOnline(ByRef poFehler As cFehler)
        Try
            Dim loWebTools As New cWebTools
            Dim loFehler As New cFehler
            Dim loProgrammParameter As New cProgrammParameter
            Dim strParameter As String = ""
            Dim strSkriptname As String = "hole_versionen.php"
            Dim strData As String = ""

            'wenn im Debug-Modus dann anderen Pfad!
            If cProgrammParameter.DebugModus Then
                strParameter = "aktion=HoleVersion" & "&" & "art=Dokumente" & "&" & "debug=true"
            Else
                strParameter = "aktion=HoleVersion" & "&" & "art=Dokumente"
            End If

            'Skriptaufruf ausführen
            loWebTools.SkriptAusfuehren(strSkriptname, strParameter, strData, loFehler)


            If loFehler.Fehlercode = 0 Then 'wenn ok, dann fillen
                ' Each "<br>" in the response marks the end of one version line.
                strData = Replace(strData, "<br>", vbCr)

                If Not IsNothing(strData) Then
                    ' A trailing line break produces an empty last line; its Split(";")(3) throws,
                    ' and the Catch replaces the whole array with the single fallback entry.
                    Dim vArrVersionen() As String = strData.Split(vbCr)

                    ' The array is resized to one slot per line before filling, so old entries
                    ' from earlier calls are dropped.
                    ReDim arrVersionen(vArrVersionen.Length - 1)

                    For i = 0 To UBound(vArrVersionen)
                        ' For documents the download path is taken from field 2, while the program
                        ' lookup takes it from field 1; fields 3 and 4 hold the number and the
                        ' text as for the program.
                        arrVersionen(i).versionNummer = vArrVersionen(i).Split(";")(3)
                        arrVersionen(i).versionString = vArrVersionen(i).Split(";")(4)
                        arrVersionen(i).downloadPfad = vArrVersionen(i).Split(";")(2)
                        arrVersionen(i).art = "Dokumente"
                    Next
                Else            'wenn daten leer, dann schon mal ein leeres geyippes erzeugen
                    ' Fallback entry with version 0 and text "0", so index 0 always exists for
                    ' DokumenteUpdateMoeglich.
                    ReDim arrVersionen(0)
                    arrVersionen(0).versionNummer = 0
                    arrVersionen(0).versionString = "0"
                    arrVersionen(0).downloadPfad = ""
                    arrVersionen(0).art = "Dokumente"
                End If

                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = "Online-Dokumentenversion wurde erfolgreich ermittelt."

            Else
                ' The failed web call's error object replaces the caller's, and the array falls
                ' back to one zero entry.
                poFehler = loFehler
                ReDim arrVersionen(0)
                arrVersionen(0).versionNummer = 0
                arrVersionen(0).versionString = "0"
                arrVersionen(0).downloadPfad = ""
                arrVersionen(0).art = "Dokumente"
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Es ist ein Fehler in cVersion.HoleVersionProgrammOnline aufgetreten: {ex.Message}."
            ' Any exception, including a malformed line midway through the loop, leaves only the
            ' zero fallback entry.
            ReDim arrVersionen(0)
            arrVersionen(0).versionNummer = 0
            arrVersionen(0).versionString = "0"
            arrVersionen(0).downloadPfad = ""
            arrVersionen(0).art = "Dokumente"
        End Try
    End Sub

    Private Sub PruefeUndSetzeVersionInRegistry(ByRef poFehler As cFehler)
        Dim loFehler As New cFehler

        Try
            ' Öffne den Schlüssel unter HKEY_CURRENT_USER (read-only)
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(constRegistrySchluesselPfad, False)

                'Wenn der Schlüssel existiert, lies den Wert
                If key IsNot Nothing Then
                    ' Lies den Wert "DisplayVersion"
                    Dim versionName As String = "DisplayVersion"
                    Dim versionValue As Object = key.GetValue(versionName)

                    ' Codes set here: 0 when the versions already match, -2 when the value is
                    ' missing, -1 when the key is missing, -99 on an exception.
                    If Not versionValue Is Nothing Then
                        'Wenn der Wert in der Registry nicht der Programmversion entspricht
                        If versionValue <> strVersionProgrammInstalliert Then

                            'setzte neue Version in registry
                            updateRegistrySchluessel("DisplayVersion", strVersionProgrammInstalliert, loFehler)

                            If loFehler.Fehlercode <> 0 Then
                                MsgBox($"Beim Setzen des Registry-Schlüssels 'DisplayVersion' trat ein Fehler auf. Fehlermeldung: {loFehler.Fehlermeldung}")
                            End If

                            'setzte neuen Display-namen in registry
                            updateRegistrySchluessel("DisplayName", "ZalleVan Version " & strVersionProgrammInstalliert, loFehler)

                            If loFehler.Fehlercode <> 0 Then
                                MsgBox($"Beim Setzen des Registry-Schlüssels 'DisplayName' trat ein Fehler auf. Fehlermeldung: {loFehler.Fehlermeldung}")
                            End If
                        Else
                            poFehler.Fehlercode = 0
                            poFehler.Fehlermeldung = "Registry-version=installierter version -> keine Aktion erforderlich"
                        End If
                    Else
                        poFehler.Fehlercode = -2
                        poFehler.Fehlermeldung = $"Der Wert '{versionName}' wurde im Schlüssel '{constRegistrySchluesselPfad}' nicht gefunden."
                    End If
                Else
                    poFehler.Fehlercode = -1
                    poFehler.Fehlermeldung = $"Der Registrierungsschlüssel '{constRegistrySchluesselPfad}' wurde nicht gefunden."
                End If
            End Using
        Catch ex As Exception
            poFehler.Fehlercode = -99
            poFehler.Fehlermeldung = $"Beim Lesen des Registrierungsschlüssels '{constRegistrySchluesselPfad}' trat ein Fehler auf. Fehlermeldung: {ex.Message}"
        End Try
    End Sub

    ''' <summary>
    ''' Sets one string value under the uninstall key and reports 0 on success, -1 if no key was
    ''' returned, or -99 on an exception.
    ''' </summary>
    Private Sub updateRegistrySchluessel(piSchluesselname As String, piSchluesselwert As String, ByRef poFehler As cFehler)
        Try

            ' Öffne oder erstelle den Registrierungsschlüssel
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(constRegistrySchluesselPfad, True)
                If key IsNot Nothing Then

                    ' Setze den Wert als String
                    key.SetValue(piSchluesselname, piSchluesselwert, RegistryValueKind.String)

                    poFehler.Fehlercode = 0
                    poFehler.Fehlermeldung = $"Der Wert '{piSchluesselname}' wurde erfolgreich auf '{piSchluesselwert}' gesetzt."
                Else
                    poFehler.Fehlercode = -1
                    poFehler.Fehlermeldung = $"Der Wert '{key.Name}' konnte nicht erstellt oder geöffnet werden."
                End If
            End Using

        Catch ex As Exception
            poFehler.Fehlercode = -99
            poFehler.Fehlermeldung = $"Beim Schreiben des Schlüssels {piSchluesselname} mit dem Wert {piSchluesselwert} kam es zu einem Fehler. Fehlermeldung: {ex.Message}"
        End Try
    End Sub

    Public Function ProgrammUpdateMoeglich() As Boolean
        'Versionen aktuallisieren
        HoleJetztVersionen()

        'wenn die installierte version kleiner als die online ist, dann geht es!
        If lngVersionProgrammInstalliert < lngVersionProgrammOnline Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
