' Application-level event handlers for the Visual Basic application framework. Startup runs a
' fixed sequence before showing the main form: trim the log, log the start, encrypt the
' configuration if needed, run the prechecks, log environment versions, end leftover ZalleVan and
' Word processes, clear the temp tables, extend the title, check the license and fill the
' Gutachtenart combobox. Any failed check ends the process at once with End. Shutdown logs and
' hands cleanup to cTools.programm_beenden. UnhandledException only writes log entries.
' StartupNextInstance reacts when the program is launched while an instance is already running.
Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Wird beim Laden der Klasse ausgelöst
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' The End statements below stop the process at once, so the Shutdown handler's logging and
            ' cleanup do not run on those exits.
            Dim varTest As cTest = New cTest

            ' Only used as the method context for the Gutachtenart log entry further down.
            Dim ThisMethod As String = "MyApplication_Startup"
            Dim varLog As cLoggen = New cLoggen()

            Dim cToolsLokal As cTools = New cTools()
            Dim cVorlageLokal As cVorlage = New cVorlage()
            Dim cPruefungenLokal As cPruefungen = New cPruefungen()
            Dim cProgrammParameterLokal As cProgrammParameter = New cProgrammParameter()
            ' Both counts are filled by the process-ending calls and are used only in the log
            ' messages that follow them.
            Dim AnzahltProzesse, AnzahltZallevanProzesse As Integer
            Dim appConfigLokal As cAppConfig = New cAppConfig
            Dim emailLokal As cEmailPerPHP = New cEmailPerPHP
            Dim vorpruefungenLokal As cVorpruefungen = New cVorpruefungen
            Dim Fehler As cFehler = New cFehler
            ' Nothing assigned to a Boolean gives False, so the program ends after the prechecks
            ' unless starteVorpruefungen sets this to True through its parameter.
            Dim erfolg As Boolean = Nothing
            Dim versionLokal As cVersion = New cVersion

            ' Logdatei kürzen wenn zu groß. Die wichtigsten Infos sollen drin behalten werden.
            varLog.LogDateiKuerzen(10000)

            'Meldung, das Programm gestartet worden ist. Damit wird das Loggen gestartet.
            varLog.Loggen("*** Programmstart ***")

            'Konfiguration-Datei, gegebenenfalls verschlüsseln
            Call appConfigLokal.VerschluesselnWennNotwendig()

            'Vorprüfungen starten
            vorpruefungenLokal.starteVorpruefungen(erfolg, Fehler)
            If erfolg = False Then
                ' Fehlercode and Fehlermeldung come from the Fehler object handed to the
                ' prechecks, so the user sees the failure reason before the process stops.
                MsgBox($"Die Vorprüfungen sind fehlgeschlagen.{vbNewLine}Fehlercode={Fehler.Fehlercode}{vbNewLine}Fehlermeldung={Fehler.Fehlermeldung}{vbNewLine}{vbNewLine}Das Programm wird beendet.", vbExclamation, Title:="Fehler")
                End
            End If

            ' The selector 1, 2 or 3 picks the value named in each log text; the version lines are
            ' written only after the prechecks have passed.
            varLog.Loggen("Ermittle Windows-Version (OSFullName): " & varLog.getWindowsVersion(1))
            varLog.Loggen("Ermittle Windows-Version (OSVersion): " & varLog.getWindowsVersion(2))
            varLog.Loggen("Ermittle Windows-Version (OSPlatform): " & varLog.getWindowsVersion(3))
            varLog.Loggen("Ermittle Framework-Version: " & varLog.getFrameworkVersion)
            varLog.Loggen("Ermittle Word-Version: " & varLog.getWordVersion)
            varLog.Loggen("Ermittle ZalleVan-Version: " & varLog.getZallevanVersion)

            'Beenden alter ZalleVan-Instanzen
            varLog.Loggen("Beenden alter ZalleVan-Instanzen", "Laden und Konfigurieren")
            ' Leftover ZalleVan processes are ended before the Word check, and the returned count
            ' is written to the log.
            AnzahltZallevanProzesse = cToolsLokal.BeendeAlleZallevanProzesse()
            varLog.Loggen(CStr(AnzahltZallevanProzesse) & " ZalleVan-Instanzen wurden beendet.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")


            ' Gibt es Word auf diesem Computer ?
            varLog.Loggen("Prüfung, ob Word installiert ist.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")
            ' If Word is missing, only a log entry with the Fehler status is written before End;
            ' no message box is shown on this path.
            If cToolsLokal.IstWordInstalliert() = False Then
                varLog.Loggen("Microsoft Word ist Voraussetzung für dieses Programm. Leider konnte keine Installation von Microsoft Word gefunden werden. Das Programm wird deshalb geschlossen.", "ApplicationEvents.MyApplication_Startup", "Fehler")
                End
            Else
                varLog.Loggen("Word ist installiert.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")
            End If


            varLog.Loggen("Beenden alter (Hintergrund-)Word-Instanzen.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")
            ' Word processes are ended only after Word is confirmed to be installed, and the
            ' number of ended processes is logged next.
            AnzahltProzesse = cToolsLokal.BeendeProzess("WINWORD", True)
            varLog.Loggen(CStr(AnzahltProzesse) & " Word-Instanzen wurden beendet.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")


            'TempTabellen leeren.
            varLog.Loggen("Temp-Tabellen werden geleert.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")
            ' Runs after the process cleanup, with the log entries before and after marking start
            ' and end.
            cToolsLokal.TabellenAufraeumen()
            varLog.Loggen("Temp-Tabellen wurden geleert.", PiStatusort:="F", PiUeberschrift:="Laden und Konfigurieren")

            ' Version an Titelleiste anhängen
            mdiHaupt.Text = $"{mdiHaupt.Text} (Programmversion={cProgrammParameterLokal.SoftwareVersion}, Dokumentenversion={cProgrammParameterLokal.DokumentenVersion})"


            'Lizenzprüfung durchführen, außer im DebugModus
            If cProgrammParameter.DebugModus = False Then
                ' DebugModus is read from the class itself, not from the local cProgrammParameter
                ' instance, so in debug mode the license object is never created.
                Dim varLizenz As New cLizenz
                If varLizenz.StartIstErlaubt = False Then
                    varLog.Loggen("Start der Software wird abgebrochen.", PiStatusort:="F", PiUeberschrift:="Lizenzprüfung")
                    End
                End If
            End If


            'Combobox Gutachtenart befüllen
            varLog.Loggen("Gutachtenart befüllen", ThisMethod)
            ' The combobox is filled while the main form is still hidden, so the form shows with
            ' its list already loaded.
            Call cVorlageLokal.BefuelleComboboxGutachtenart(mdiHaupt.comGutachtenart)

            'Statusbalken ausblenden und Hauptform einblenden.
            frmStatus.Hide()
            ' The status form is hidden first, then the main form is shown as the last startup
            ' step.
            mdiHaupt.Show()

        End Sub

        ''' <summary>
        ''' Runs when the application framework shuts down normally, not on the End exits in
        ''' Startup.
        ''' </summary>
        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
            Dim cToolsLokal As cTools = New cTools()
            Dim varLog As cLoggen = New cLoggen()
            varLog.Loggen("Das Programm soll beendet werden.")
            cToolsLokal.programm_beenden()
        End Sub


        ''' <summary>
        ''' The handler leaves e.ExitApplication unchanged, so the framework's default applies after
        ''' logging.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            Dim varLog As cLoggen = New cLoggen()
            Dim cProgrammParameterLokal As cProgrammParameter = New cProgrammParameter
            Dim cToolsLokal As cTools = New cTools()

            ' Interpolating InnerException writes the whole inner exception text, or an empty
            ' string when there is none.
            varLog.Loggen($"Ein Fehler ist aufgetreten. (UnhandledException). Message={e.Exception.Message}, InnerException={e.Exception.InnerException}, Stacktrace={e.Exception.StackTrace}", Nothing, "Fehler")
            varLog.Loggen("Programm wurde beendet.")


            ' Unlike the first entry, this one logs only the inner exception's message; the ?.
            ' operator yields an empty value when there is no inner exception.
            varLog.Loggen($"Es geschah eine UnhandledException: ExceptionMessage={e.Exception.Message}, Exception-Stacktrace={e.Exception.StackTrace}, Exception-InnerException={e.Exception.InnerException?.Message}")

        End Sub

        ''' <summary>
        ''' Raised in the already running instance when a second launch is attempted, so the warning
        ''' box appears in that first instance.
        ''' </summary>
        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            Dim cToolsLokal As cTools = New cTools()
            Dim Antwort As MsgBoxResult = MsgBox("Es kann nur eine Instanz der Anwendung ZalleVan gestartet werden. Gegebenenfalls gab es einen Programmabbruch. Beenden Sie die alte ZalleVan-Instanz oder Starten Sie den Computer neu.", vbExclamation, "Es ist bereits eine ZalleVan-Instanz gestartet")

        End Sub
    End Class
End Namespace
