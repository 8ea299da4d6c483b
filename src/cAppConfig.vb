' Reads and writes key/value entries in the running executable's configuration file, and can
' encrypt its appSettings section. Results go back through a caller-supplied cFehler passed ByRef.
' Fehlercode 0 means success, -1 a missing key, -2 an exception and -3 a missing section, and
' Fehlermeldung holds a German message. LiesSchluesselWert and SetzeSchluesselWert search every
' AppSettingsSection, while the _alt methods address one named section, "appSettings" by default.
' Each call opens the configuration afresh, and the writing methods refresh the section so that
' later ConfigurationManager reads see the new value.
Imports System
Imports System.Configuration
Imports System.Linq

Public Class cAppConfig
    Private Log As cLoggen
    Private MeinFehler As cFehler

    ''' <summary>
    ''' Exceptions while creating the helper objects are shown in a message box rather than
    ''' rethrown, so construction completes even if those fields stay Nothing.
    ''' </summary>
    Sub New()
        Try
            Log = New cLoggen()
            MeinFehler = New cFehler()

        Catch ex As Exception
            MsgBox(String.Format("Bei der Deklaration der Variablen in {0} ist etwas schief gegangen. Message={1}, InnerException={2}, Stacktrace={3}", Me.GetType().Name, ex.Message, ex.InnerException, ex.StackTrace))
        End Try
    End Sub

    ''' <summary>
    ''' Verschlüsselt die Sektion appSettings der app.config, wenn dies noch nicht erfolgt ist. 
    ''' </summary>
    Sub VerschluesselnWennNotwendig()
        Dim oConfig As Configuration
        Dim oSettings As AppSettingsSection

        Try
            ' ConfigurationUserLevel.None opens the configuration belonging to the executable
            ' itself, not a per-user file.
            oConfig = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            oSettings = oConfig.AppSettings
            ' The section is encrypted only once, because an already protected section is skipped,
            ' and only on Win32NT, since the DPAPI-based provider named below exists on Windows
            ' only.
            If Not oSettings.SectionInformation.IsProtected AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
                oSettings.SectionInformation.ProtectSection("DataProtectionConfigurationProvider")
                ' ForceSave makes Save write the section although none of its settings changed, so
                ' the encrypted form reaches the file.
                oSettings.SectionInformation.ForceSave = True
                oConfig.Save(ConfigurationSaveMode.Modified)
            Else
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes the value from the first AppSettingsSection whose AllKeys contains the key, compared
    ''' case-sensitively by Contains. For example, with "Server" in appSettings, its value is
    ''' returned with code 0. On -1 or -2 the value is set to Nothing. poFehler must be an existing
    ''' object, because every path assigns its members.
    ''' </summary>
    Sub LiesSchluesselWert(ByVal piSchluesselName As String, ByRef poSchluesselWert As String, ByRef poFehler As cFehler)
        Try
            Dim oConfig As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            For Each oSection As ConfigurationSection In oConfig.Sections
                If TypeOf oSection Is AppSettingsSection Then
                    ' The TypeOf check above guarantees that this narrowing assignment succeeds.
                    Dim oSettings As AppSettingsSection = oSection

                    If oSettings.Settings.AllKeys.Contains(piSchluesselName) Then
                        poSchluesselWert = oSettings.Settings(piSchluesselName).Value
                        poFehler.Fehlercode = 0
                        poFehler.Fehlermeldung = String.Format("Der Schlüssel {0} wurde in der app.config gefunden.", piSchluesselName)
                        Exit Sub
                    End If
                End If
            Next

        Catch ex As Exception
            poSchluesselWert = Nothing
			poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = String.Format("Beim Holen des Schlüssels {0} trat ein Fehler auf. Fehlermeldung: {1}", piSchluesselName, ex.Message)
            Exit Sub

        End Try

        ' Reached only when the loop over all sections finds no match.
        poSchluesselWert = Nothing
		poFehler.Fehlercode = -1
        poFehler.Fehlermeldung = String.Format("Schlüssel {0} wurde nicht in der app.config gefunden.", piSchluesselName)

    End Sub

    ''' <summary>
    ''' Reads through ConfigurationManager.GetSection, which expects the section as a
    ''' NameValueCollection. A section of another type makes the conversion throw, giving -2. An
    ''' absent key and a key with an empty value both give -1, because Item returns Nothing and
    ''' Nothing = "" is True in VB. On -1, -2 and -3 poSchluesselWert keeps whatever the caller
    ''' passed in.
    ''' </summary>
    Sub LiesSchluesselWert_alt(ByVal piSchluesselName As String, ByRef poSchluesselWert As String, ByRef poFehler As cFehler, Optional piSektion As String = "appSettings")
        Dim KonfigInhalt As String = ""

        Try
            Dim AppSettings As Specialized.NameValueCollection = ConfigurationManager.GetSection(piSektion)

            If AppSettings Is Nothing Then
				poFehler.Fehlercode = -3
                poFehler.Fehlermeldung = String.Format("Die Sektion {0} konnte nicht in der app.config gefunden werden.", piSektion)
                Exit Sub
            End If

            KonfigInhalt = AppSettings.Item(piSchluesselName)

            If KonfigInhalt = "" Then
				poFehler.Fehlercode = -1
                poFehler.Fehlermeldung = String.Format("Schlüssel {0} wurde nicht gefunden.", piSchluesselName)
                Exit Sub

            Else
				poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = String.Format("Das Holen des Schlüssels {0} war erfolgreich.", piSchluesselName)

				poSchluesselWert = KonfigInhalt

            End If

        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = String.Format("Beim Holen des Schlüssels {0} trat ein Fehler auf. Fehlermeldung: {1}", piSchluesselName, ex.Message)
            Exit Sub

        End Try


    End Sub


    ''' <summary>
    ''' Only changes keys that already exist; a key not found in any AppSettingsSection is not
    ''' added and gives -1.
    ''' </summary>
    Sub SetzeSchluesselWert(ByVal piSchluesselName As String, ByVal piSchluesselWert As String, ByRef poFehler As cFehler)
        Try
            Dim oConfig As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)

            For Each oSection As ConfigurationSection In oConfig.Sections
                If TypeOf oSection Is AppSettingsSection Then
                    ' The section is fetched again by its name to gain typed access to its
                    ' Settings collection.
                    Dim mySettings As KeyValueConfigurationCollection = CType(oConfig.GetSection(oSection.SectionInformation.Name), AppSettingsSection).Settings

                    If mySettings.AllKeys.Contains(piSchluesselName) Then
                        ' Written through a freshly opened configuration: under Mono, saving the one whose
                        ' sections were enumerated drops every other section from the file.
                        Dim oConfigNeu As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
                        CType(oConfigNeu.GetSection(oSection.SectionInformation.Name), AppSettingsSection).Settings(piSchluesselName).Value = piSchluesselWert
                        oConfigNeu.Save(ConfigurationSaveMode.Modified)
                        ' RefreshSection discards the cached copy, so later reads through
                        ' ConfigurationManager, such as LiesSchluesselWert_alt, return the value
                        ' just saved.
                        ConfigurationManager.RefreshSection(oSection.SectionInformation.Name)

                        poFehler.Fehlercode = 0
                        poFehler.Fehlermeldung = String.Format("Das Setzen des Schlüssels {0} war erfolgreich.", piSchluesselName)

                        Exit Sub
                    End If
                End If
            Next
            ' Set only after every section has been checked without a match.
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = String.Format("Schlüssel {0} wurde nicht in der app.config gefunden.", piSchluesselName)

        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = String.Format("Beim Setzen des Schlüssels {0} trat ein Fehler auf. Fehlermeldung: {1}", piSchluesselName, ex.Message)

        End Try
    End Sub

     ''' <summary>
     ''' Unlike SetzeSchluesselWert, this method adds the key when it is absent, and
     ''' bSchluesselNichtGesetzt records that so the success message reports a created key. A
     ''' section that exists but is not an AppSettingsSection makes the CType throw, giving -2.
     ''' </summary>
     Sub SetzeSchluesselWert_alt(ByVal piSchluesselName As String, ByVal piSchluesselWert As String, ByRef poFehler As cFehler, Optional piSektion As String = "appSettings")
        Dim bSchluesselNichtGesetzt As Boolean = False

        Try
            Dim oConfig As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            Dim oSection As ConfigurationSection = oConfig.GetSection(piSektion)

            If oSection Is Nothing Then
                poFehler.Fehlercode = -3
                poFehler.Fehlermeldung = String.Format("Die Sektion {0} konnte nicht gefunden werden.", piSektion)
                Exit Sub
            End If

            Dim mySettings As KeyValueConfigurationCollection = CType(oConfig.GetSection(piSektion), AppSettingsSection).Settings

            If Not mySettings.AllKeys.Contains(piSchluesselName) Then
                mySettings.Add(piSchluesselName, piSchluesselWert)
                bSchluesselNichtGesetzt = True

            Else
                mySettings(piSchluesselName).Value = piSchluesselWert

            End If

            ' ConfigurationSaveMode.Modified writes only the changed settings back to the file.
            oConfig.Save(ConfigurationSaveMode.Modified)
            ConfigurationManager.RefreshSection(piSektion)

        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = String.Format("Beim Setzen des Schlüssels {0} trat ein Fehler auf. Fehlermeldung: {1}", piSchluesselName, ex.Message)
            Exit Sub

        End Try

        ' Success is reported only after Save and RefreshSection have both completed without an
        ' exception.
        poFehler.Fehlercode = 0
        If bSchluesselNichtGesetzt Then
            poFehler.Fehlermeldung = String.Format("Das Anlegen und Setzen des Schlüssels {0} war erfolgreich.", piSchluesselName)

        Else
            poFehler.Fehlermeldung = String.Format("Das Setzen des Schlüssels {0} war erfolgreich.", piSchluesselName)

        End If

    End Sub


End Class
