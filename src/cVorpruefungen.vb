' Runs the start-up checks. First it resolves the folder for user-specific data; on first use the
' user picks that folder and a bundled archive is unpacked into it. It then confirms that the
' configured folders and the two database files exist. After these mandatory checks come optional
' steps switched by config keys: an inconsistency check, offers to install program and document
' updates, and the frmGutachterdaten dialog. An archive found in the download folder is installed
' without any key being checked. A single cFehler instance carries each step's result code, with 0
' meaning success, and the first failing mandatory check ends the run with poErgebnis False.
Imports System.Diagnostics.Eventing
Imports System.Net.NetworkInformation

Public Class cVorpruefungen
    ''' <summary>
    ''' Each mandatory check reuses MeinFehler. On failure, poFehler is pointed at that same
    ''' instance, poErgebnis is set to False and the sub returns at once, so the later checks never
    ''' run. The user data folder must be resolved first because its path is only known after that
    ''' call. The optional steps after the path checks report their problems only through the log
    ''' and message boxes, so the caller sees True whenever every path check passed.
    ''' </summary>
    Public Sub starteVorpruefungen(ByRef poErgebnis As Boolean, ByRef poFehler As cFehler)
        Dim MeinFehler As cFehler = New cFehler
        Dim MeinProgrammParameter As cProgrammParameter = New cProgrammParameter
        Dim AblageortBenutzerspezifischeDaten As String = ""
        Dim MeineLoggfunktionen As cLoggen = New cLoggen
        Dim MeineAppConfig As cAppConfig = New cAppConfig
        Dim Schluesselwert As String = ""
        Dim MeinePruefungen As cPruefungen = New cPruefungen
        Dim MeineVersion As cVersion = New cVersion
        Dim MeinUpdater As cUpdater = New cUpdater

        MeineLoggfunktionen.Loggen("Vorprüfungen gestartet...", Nothing, "Info", "F", "Vorprüfungen")

        ' On first use the config key reads "initial", and this call shows dialogs and unpacks the
        ' bundled archive before returning the new folder. On later runs it returns the stored
        ' path without touching the disk.
        ermittleAblageortBenutzerspezifischeDaten(MeinFehler, AblageortBenutzerspezifischeDaten)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ermitteln des Ablageortes der benutzerspezifischen Daten. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen("Ermitteln des Ablageortes der benutzerspezifischen Daten. OK.", Nothing, "Info", "F")

        ' The resolved path is checked here because a stored key is returned unverified. A folder
        ' that was moved or deleted after it was configured fails at this point with code -1, and
        ' an empty key value fails the same way.
        pruefeVerzeichnis(AblageortBenutzerspezifischeDaten, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort tatsächlich existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort existiert -> OK.", Nothing, "Info", "F")

        ' The remaining paths come from cProgrammParameter. Each is checked as a folder, except
        ' the user and program database paths, which are checked as files.
        pruefeVerzeichnis(MeinProgrammParameter.PfadBegutachtendeStellen, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Begutachtenden Stellen existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Begutachtenden Stellen existiert -> OK.", Nothing, "Info", "F")

        ' pruefeDatei reports a missing parent folder (-3) separately from a missing file (-1), so
        ' the logged code shows which part of the database path is wrong.
        pruefeDatei(MeinProgrammParameter.PfadBenutzerDatenbank, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Benutzerdatenbank existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Benutzerdatenbank existiert -> OK.", Nothing, "Info", "F")

        pruefeDatei(MeinProgrammParameter.PfadProgrammDatenbank, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Programmdatenbank existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Programmdatenbank existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadDiagnosen, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Diagnosen existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Diagnosen existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadGespeicherteRohgutachten, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die gespeicherten Rohgutachten existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die gespeicherten Rohgutachten existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadGespeicherteDialogeingaben, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die gespeicherten Dialogeingaben existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die gespeicherten Dialogeingaben existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadGutachtenvorlagen, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Gutachtenvorlagen existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Gutachtenvorlagen existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadHandbuch, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für das Handbuch existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für das Handbuch existiert -> OK.", Nothing, "Info", "F")


        pruefeVerzeichnis(MeinProgrammParameter.PfadLogateien, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Ablageort für die Logdateien existiert nicht. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Logdateien existiert -> OK.", Nothing, "Info", "F")

        pruefeVerzeichnis(MeinProgrammParameter.PfadQuellen, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Prüfung, ob der Ablageort für die Quellen existiert. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Quellen existiert -> OK.", Nothing, "Info", "F")

        ' This folder must exist because the document archive is later unpacked from PfadDownloads
        ' & "dokumente.zip".
        pruefeVerzeichnis(MeinProgrammParameter.PfadDownloads, MeinFehler)
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Prüfung, ob der Ablageort für die Downloads existiert. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Exit Sub
        End If
        MeineLoggfunktionen.Loggen($"Ablageort für die Downloads existiert -> OK.", Nothing, "Info", "F")

        MeineLoggfunktionen.Loggen($"Ablageort für die Downloads wird aufgeräumt.", Nothing, "Info", "F")
        MeineLoggfunktionen.Loggen($"Ablageort für die Downloads existiert -> OK.", Nothing, "Info", "F")

        'Inkonsistenzprüfungen durchführen
        MeineAppConfig.LiesSchluesselWert("InkonsistenzpruefungBeiStart", Schluesselwert, MeinFehler)
        ' A failed read falls back to "false", so start-up continues and the inconsistency check
        ' is simply skipped.
        If MeinFehler.Fehlercode <> 0 Then
            poErgebnis = False
            poFehler = MeinFehler
            MeineLoggfunktionen.Loggen($"Schlüssel InkonsistenzpruefungBeiStart konnte nicht aus app.config gelesen werden. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}", Nothing, "Info", "F")
            Schluesselwert = "false"
        End If
        ' The String key is converted to Boolean for this comparison, so a key value such as
        ' "true" or "True" runs the check.
        If Schluesselwert = True Then
            MeineLoggfunktionen.Loggen($"Die Inkonsistenzprüfung soll durchgeführt werden.", Nothing, "Info", "F")
            ' PruefungDateienVorhanden returning True leads to the anomaly message and False to
            ' the unremarkable one. Either way the result is only logged, and start-up goes on.
            If MeinePruefungen.PruefungDateienVorhanden(True) = True Then
                MeineLoggfunktionen.Loggen($"Bei der Inkonsistenzprüfung kam es zu Auffälligkeiten.", Nothing, "Info", "F")
            Else
                MeineLoggfunktionen.Loggen($"Die Inkonsistenzprüfung war unauffällig.", Nothing, "Info", "F")
            End If
        Else
            MeineLoggfunktionen.Loggen($"Die Inkonsistenzprüfung soll nicht durchgeführt werden.", Nothing, "Info", "F")
        End If

        '---------------------------------------------------------------------------------------------------------------
        'Online-Programmversion prüfen
        Dim SchluesselwertProgrammUpdatepruefungBeiStart As String = ""
        MeineAppConfig.LiesSchluesselWert("ProgrammUpdatepruefungBeiStart", SchluesselwertProgrammUpdatepruefungBeiStart, MeinFehler)
        ' Both conditions are required, so a key that cannot be read skips the update offer
        ' instead of stopping start-up. AndAlso keeps the Boolean conversion of the key from
        ' running when the read failed.
        If MeinFehler.Fehlercode = 0 AndAlso SchluesselwertProgrammUpdatepruefungBeiStart = True Then
            If MeineVersion.ProgrammUpdateMoeglich = True Then
                ' In the format string, {0} is a tab, {1} a line break, {2} the installed version
                ' and {3} the online program version. Each version therefore appears indented on
                ' its own line below its label.
                Dim result As MsgBoxResult = MsgBox(String.Format("Es ist eine neue Programmversion verfügbar: {1}Installierte Version: {0}{2}{1}Online verfügbare Version: {0}{3}{1}{1}Soll diese neue Version jetzt installiert werden?", vbTab, vbNewLine, MeineVersion.VersionProgrammInstalliertAlsString, MeineVersion.VersionProgrammOnlineAlsString), vbQuestion + vbYesNo, "Neue Programmversion verfügbar - Installieren?")
                If result = MsgBoxResult.Yes Then
                    'Gibt es ein Dokumente-Update?
                    'Ja: Update ausführen und Ende, Nein: Programmende mit der Info, dass die neue Programmversion installiert wird und beim Neustart automatisch das Dokumente-Update eingespielt wird, falls ein solches Update zur Version zwingend erforderlich wäre.
                    AddHandler MeinUpdater.AktualisiereFortschrittsbalken, AddressOf frmStatus.AktualisiereFortschrittsbalken
                    ' The outcome is only shown in a message box; start-up continues whether or
                    ' not the update succeeded.
                    MeinUpdater.FuehreProgrammUpdateAus(MeineVersion, MeinFehler)
                    If MeinFehler.Fehlercode = 0 Then
                        MsgBox(String.Format("Das Dokumenten-Update auf Version {0} konnte erfolgreich durchgeführt werden.", MeineVersion.VersionDokumenteOnline), MsgBoxStyle.Information, "Update erfolgreich")
                    Else
                        MsgBox(String.Format("Das Programm-Update auf Version {0} schlug fehl. Die Fehlermeldung lautet: {1}.", MeineVersion.VersionProgrammOnlineAlsString, MeinFehler.Fehlermeldung), MsgBoxStyle.Information, "Update fehlgeschlagen")
                    End If
                End If
            End If
        End If

        ' This step does not depend on any config key. An archive left in the download folder is
        ' installed on every start that finds it. The archive path is PfadDownloads followed
        ' directly by "dokumente.zip", so PfadDownloads must end in a backslash:
        ' "C:\ZalleVan\Downloads\" gives "C:\ZalleVan\Downloads\dokumente.zip".
        If MeinUpdater.DokumentenUpdateInDownloadOrdnerVorhanden = True Then
            'Dokumentenupdate installieren--------------------------------------------------------------------------
            MeinUpdater.EntpackeUndInstalliereDokumenteUpdate(MeinProgrammParameter.PfadDownloads & "dokumente.zip", MeinFehler, "leer")
            ' A failed install is shown but not passed to the caller; start-up goes on to the
            ' document update offer.
            If MeinFehler.Fehlercode <> 0 Then
                MsgBox(String.Format("Bei der Installation des Dokumente-Updates nach der Installation des Programm-Updates kam es zu einem Fehler. Fehlermeldung: {0}.", MeinFehler.Fehlermeldung), MsgBoxStyle.Exclamation, "Fehler")
            Else
                MsgBox("Die Installation des Dokumente-Updates nach der Installation des Programm-Updates war erfolgreich.", MsgBoxStyle.Information, "Installation Dokumente-Update")
                MsgBox("Aufgrund des Updates wird eine Inkosistenzprüfung durchgeführt.", MsgBoxStyle.Information, "Inkonsistenzprüfung wird durchgeführt.")
                ' After a successful install, the inconsistency check runs regardless of the
                ' InkonsistenzpruefungBeiStart key. Its result is both logged and shown to the
                ' user.
                If MeinePruefungen.PruefungDateienVorhanden(True) = True Then
                    MeineLoggfunktionen.Loggen($"Bei der Inkonsistenzprüfung kam es zu Auffälligkeiten.", Nothing, "Info", "F")
                    MsgBox("Bei der Inkonsistenzprüfung kam es zu Auffälligkeiten.", MsgBoxStyle.Exclamation, "Inkonsistenzprüfung mit Auffälligkeiten")
                Else
                    MeineLoggfunktionen.Loggen($"Die Inkonsistenzprüfung war unauffällig.", Nothing, "Info", "F")
                    MsgBox("Die Inkonsistenzprüfung war unauffällig.", MsgBoxStyle.Information, "Inkonsistenzprüfung unauffällig")
                End If
            End If
        End If

        '---------------------------------------------------------------------------------------------------------------
        'Online-Dokumente-Version prüfen
        Dim SchluesselwertDokumenteUpdatepruefungBeiStart As String = ""
        MeineAppConfig.LiesSchluesselWert("DokumenteUpdatepruefungBeiStart", SchluesselwertDokumenteUpdatepruefungBeiStart, MeinFehler)

        ' Same pattern as the program update. An unreadable key or a false value skips the offer
        ' without affecting poErgebnis.
        If MeinFehler.Fehlercode = 0 AndAlso SchluesselwertDokumenteUpdatepruefungBeiStart = True Then
            If MeineVersion.DokumenteUpdateMoeglich = True Then
                ' The first entry of VersionenDokumenteOnline is taken as the version on offer, so
                ' that list needs at least one entry whenever DokumenteUpdateMoeglich is True. The
                ' format layout matches the program update offer.
                Dim result As MsgBoxResult = MsgBox(String.Format("Es ist eine neue Dokumentenversion verfügbar: {1}Installierte Version: {0}{2}{1}Online verfügbare Version: {0}{3}{1}{1}Soll diese neue Version jetzt installiert werden?", vbTab, vbNewLine, MeineVersion.VersionDokumenteInstalliertAlsString, MeineVersion.VersionenDokumenteOnline(0).versionString), vbQuestion + vbYesNo, "Neue Dokumentenversion verfügbar - Installieren?")
                If result = MsgBoxResult.Yes Then
                    'Dokumentenupdate installieren--------------------------------------------------------------------------
                    MeinUpdater.FuehreDokumenteUpdateAus(MeineVersion, MeinFehler)
                    ' The entry at index 0 is named in both the success and the failure message,
                    ' so the user sees the same version they agreed to install.
                    If MeinFehler.Fehlercode = 0 Then
                        MsgBox(String.Format("Das Dokumenten-Update auf Version {0} konnte erfolgreich durchgeführt werden.", MeineVersion.VersionenDokumenteOnline(0).versionString), MsgBoxStyle.Information, "Update erfolgreich")
                    Else
                        MsgBox(String.Format("Das Dokumenten-Update auf Version {0} schlug fehl. Die Fehlermeldung lautet: {1}.", MeineVersion.VersionenDokumenteOnline(0).versionString, MeinFehler.Fehlermeldung), MsgBoxStyle.Information, "Update fehlgeschlagen")
                    End If
                End If
            End If
        End If


        '---------------------------------------------------------------------------------------------------------------
        'Gutachterdatenprüfung
        Dim SchluesselwertGutachterdatenpruefungBeiStart As String = ""
        MeineAppConfig.LiesSchluesselWert("GutachterdatenpruefungBeiStart", SchluesselwertGutachterdatenpruefungBeiStart, MeinFehler)
        ' Only the GutachterVorname key is tested as a sign that the assessor data is present. An
        ' unreadable key and an empty value both lead to the data dialog.
        If MeinFehler.Fehlercode = 0 AndAlso SchluesselwertGutachterdatenpruefungBeiStart = True Then
            Dim SchluesselwertGutachterVorname As String = ""
            MeineAppConfig.LiesSchluesselWert("GutachterVorname", SchluesselwertGutachterVorname, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Or SchluesselwertGutachterVorname = "" Then
                MsgBox($"Die Daten des Gutachters liegen noch nicht vor. Es wird nun ein Dialog geöffnet, wo Sie die Daten des Gutachters eingeben können.{vbNewLine}{vbNewLine}Sollten Sie diese Textmarken nicht benutzen, können Sie die Prüfung auf das Vorhandensein der Gutachterdaten beim Start des Programms abschalten. Das geschieht über das Menü {ControlChars.Quote}Konfiguration -> Programmeinstellungen{ControlChars.Quote}." & vbNewLine, MsgBoxStyle.Information, "Eingabe Gutachterdaten")
                ' ShowDialog blocks start-up until the form closes; what the form saves is not
                ' checked afterwards.
                frmGutachterdaten.ShowDialog()
            End If
        End If

        ' Only reached when every mandatory path check passed; the exits above leave it False.
        poErgebnis = True
    End Sub

    ''' <summary>
    ''' Writes the result into the caller's cFehler: 0 if the file exists, -3 if its parent folder
    ''' is missing, -1 if only the file is missing, and -2 if a path call throws, for example on an
    ''' invalid path. Example: for "C:\Daten\a.db", with C:\Daten present but no a.db, the code is
    ''' -1.
    ''' </summary>
    Private Sub pruefeDatei(piPfad As String, ByRef poFehler As cFehler)
        Try
            ' The parent folder is tested first, which is what lets a wrong folder be reported
            ' with its own code before the file is looked for.
            If IO.Directory.Exists(IO.Path.GetDirectoryName(piPfad)) = True Then
                If IO.File.Exists(piPfad) = True Then
                    poFehler.Fehlercode = 0
                    poFehler.Fehlermeldung = $"Die Datei {piPfad} existiert."
                    Exit Sub
                Else
                    poFehler.Fehlercode = -1
                    poFehler.Fehlermeldung = $"Die Datei {piPfad} existiert nicht. Prüfen Sie ggf. die Datei ZalleVan.dll.config."
                    Exit Sub
                End If
            Else
                poFehler.Fehlercode = -3
                poFehler.Fehlermeldung = $"Das Verzeichnis {IO.Path.GetDirectoryName(piPfad)} existiert nicht. Prüfen Sie ggf. die Datei ZalleVan.dll.config."
                Exit Sub
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Bei der Prüfung auf das Verzeichnis {piPfad} trat ein Fehler auf. Prüfen Sie ggf. die Datei ZalleVan.dll.config.{vbNewLine}Message={ex.Message}{vbNewLine}InnerException={ex.InnerException}{vbNewLine}Stacktrace={ex.StackTrace}"
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Codes: 0 if the folder exists, -1 if it is missing, -2 if an exception occurs. Because the
    ''' files are listed, a folder that exists but cannot be read, such as one without permission,
    ''' ends in -2 rather than 0. The count in the message covers only files directly in the folder,
    ''' not those in subfolders.
    ''' </summary>
    Private Sub pruefeVerzeichnis(piPfad As String, ByRef poFehler As cFehler)
        Try
            If IO.Directory.Exists(piPfad) Then
                Dim dateien As String() = IO.Directory.GetFiles(piPfad)
                Dim anzahlDateien = dateien.Length
                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = $"Das Verzeichnis {piPfad} existiert. Es enthält {anzahlDateien} Dateien."
            Else
                poFehler.Fehlercode = -1
                poFehler.Fehlermeldung = $"Das Verzeichnis {piPfad} existiert nicht. Prüfen Sie ggf. die Datei ZalleVan.dll.config."
                Exit Sub
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Bei der Prüfung auf das Verzeichnis {piPfad} trat ein Fehler auf. Prüfen Sie ggf. die Datei ZalleVan.dll.config.{vbNewLine}Message={ex.Message}{vbNewLine}InnerException={ex.InnerException}{vbNewLine}Stacktrace={ex.StackTrace}"
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored path as it is, or, when the key holds "initial", the folder chosen and
    ''' filled by festlegenAblageortBenutzerspezifischeDaten. Codes: -1 means the key could not be
    ''' read, -99 means an exception occurred, and 0 means success. A failure from the first-run
    ''' setup is passed on with its own code.
    ''' </summary>
    Private Sub ermittleAblageortBenutzerspezifischeDaten(ByRef poFehler As cFehler, ByRef poPfad As String)
        Dim MeinFehler As cFehler = New cFehler
        Dim MeineLoggfunktionen As cLoggen = New cLoggen
        Dim MeineAppConfig As cAppConfig = New cAppConfig
        Dim Schluesselwert As String = ""

        Try
            MeineLoggfunktionen.Loggen("Ermittlung des Ablageortes der benutzerspezifischen Daten.", Nothing, "Info", "F")
            MeineAppConfig.LiesSchluesselWert("AblageortBenutzerspezifischeDaten", Schluesselwert, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                poFehler.Fehlercode = -1
                poFehler.Fehlermeldung = $"Fehler bei der Ermittlung des Schlüsselwertes für den Schlüssel AblageortBenutzerspezifischeDaten. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}."
                MeineLoggfunktionen.Loggen(poFehler.Fehlermeldung, Nothing, "Info", "F")
                Exit Sub
            End If

            'Case Schluesselwert = initial
            If Schluesselwert = "initial" Then
                Dim ZielOrdner As String = ""
                festlegenAblageortBenutzerspezifischeDaten(ZielOrdner, MeinFehler)
                If MeinFehler.Fehlercode = 0 Then
                    poPfad = ZielOrdner
                Else
                    poPfad = ""
                    ' poFehler is re-pointed to the local cFehler, so the caller receives the
                    ' setup codes -2 to -6 or -99 unchanged.
                    poFehler = MeinFehler
                    Exit Sub
                End If
            Else 'Pfad sonst
                ' Any other value, including an empty string, is returned unchecked; the caller's
                ' pruefeVerzeichnis call is what rejects a bad path.
                poPfad = Schluesselwert
            End If
        Catch ex As Exception
            poFehler.Fehlercode = -99
            poFehler.Fehlermeldung = $"Bei der Ermittlung des Ablageortes der benutzerspezifischen Daten trat ein Fehler auf.{vbNewLine}Message={ex.Message}{vbNewLine}InnerException={ex.InnerException}{vbNewLine}Stacktrace={ex.StackTrace}"
            Exit Sub
        End Try

        ' Reached on both the stored-path branch and the newly-chosen branch, replacing any
        ' message set earlier in the call.
        poFehler.Fehlercode = 0
        poFehler.Fehlermeldung = "Der Ablageort für die benutzerspezifischen Daten konnte erfolgreich ermittelt werden."
    End Sub

    ''' <summary>
    ''' Lets the user pick a folder, creates the ZalleVan subfolder, unpacks ZalleVan_Benutzerdaten.zip from
    ''' the program folder into it and stores the result in the config. Result codes: -2 means the
    ''' archive is missing, -3 means the user declined, -4 means the dialog was cancelled, -5 means
    ''' unpacking failed, -6 means the config write failed, -99 means an exception occurred.
    ''' poZielOrdner is set only on success.
    ''' </summary>
    Sub festlegenAblageortBenutzerspezifischeDaten(ByRef poZielOrdner As String, ByRef poFehler As cFehler)
        Dim MeineLoggfunktionen As cLoggen = New cLoggen
        Dim Auswahldialog As FolderBrowserDialog = New FolderBrowserDialog
        Dim MeinZipper As cZip = New cZip
        Dim MeinFehler As cFehler = New cFehler
        Dim MeineAppConfig As cAppConfig = New cAppConfig

        Try
            MeineLoggfunktionen.Loggen("Ablageort für benutzerspezifische Daten ist noch nicht definiert.", Nothing, "Info", "F")
            ' The archive is checked before the user is asked, so no folder is chosen or created
            ' when nothing could be unpacked into it.
            If IO.File.Exists(Application.StartupPath & "\" & "ZalleVan_Benutzerdaten.zip") = False Then
                poFehler.Fehlercode = -2
                poFehler.Fehlermeldung = $"Die Datei ZalleVan_Benutzerdaten.zip, welche die benutzerspezifischen Daten enthält, existiert nicht im Ordner {Application.StartupPath}. Bitte laden Sie diese herunter und legen Sie diese im angegebenen Ordner ab."
                MeineLoggfunktionen.Loggen(poFehler.Fehlermeldung, Nothing, "Info", "F")
                Exit Sub
            End If

            Dim result As MsgBoxResult = MsgBox($"Der Ort für die Ablage der benutzerspezifischen Daten wurde noch nicht gewählt. Damit das Programm starten kann, muss dieser nun gewählt werden.{vbNewLine}{vbNewLine}Möchten Sie jetzt den Ablageort für die benutzerspezifischen Daten festlegen?", vbQuestion + vbYesNo, Title:="Ablageort für benutzerspezifische Daten")
            If result = MsgBoxResult.No Then
                poFehler.Fehlercode = -3
                poFehler.Fehlermeldung = "Der Benutzer hat die Wahl des Ablageortes für die benutzerspezifischen Daten abgebrochen."
                MeineLoggfunktionen.Loggen(poFehler.Fehlermeldung, Nothing, "Info", "F")
                Exit Sub
            End If

            Auswahldialog.Description = "Wählen Sie ein Verzeichnis aus"
            Auswahldialog.ShowNewFolderButton = True

            Dim result2 As DialogResult = Auswahldialog.ShowDialog
            ' Any result other than OK, including closing the dialog, counts as cancelling.
            If result2 <> DialogResult.OK Then
                poFehler.Fehlercode = -4
                poFehler.Fehlermeldung = "Der Benutzer hat die Wahl des Ablageortes für die benutzerspezifischen Daten im Auswahldialog abgebrochen."
                Exit Sub
            End If

            MeineLoggfunktionen.Loggen("Ablageort für benutzerspezifische Daten wurde vom Benutzer gewählt.", Nothing, "Info", "F")

            ' A fixed ZalleVan subfolder is always appended to the chosen folder: choosing "D:\Daten"
            ' stores the data in "D:\Daten\ZalleVan".
            Dim ZielverzeichnisBenutzerspezifischeDaten As String = Auswahldialog.SelectedPath & "\ZalleVan"
            ' An existing ZalleVan folder is reused, and the archive is unpacked into it all the same.
            If Not IO.Directory.Exists(ZielverzeichnisBenutzerspezifischeDaten) Then 'Ordner für benutzerspezifische Daten anlegen
                MeineLoggfunktionen.Loggen("Ablageort für benutzerspezifische Daten existiert noch nicht und muss angelegt werden.", Nothing, "Info", "F")
                IO.Directory.CreateDirectory(ZielverzeichnisBenutzerspezifischeDaten)
            Else
                MeineLoggfunktionen.Loggen("Ablageort für benutzerspezifische Daten existiert bereits.", Nothing, "Info", "F")
            End If
            MeineLoggfunktionen.Loggen($"Benutzerspezifische Daten werden an den Ablageort entpackt.", Nothing, "Info", "F")
            ' The archive is unpacked before the config is written, so the key only names a folder
            ' once its data is in place.
            MeinZipper.EntpackeArchiv(Application.StartupPath & "\" & "ZalleVan_Benutzerdaten.zip", ZielverzeichnisBenutzerspezifischeDaten, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                poFehler.Fehlercode = -5
                poFehler.Fehlermeldung = $"Beim Entpacken des Archivs der benutzerspezifischen Daten trat ein Fehler auf. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}"
                MeineLoggfunktionen.Loggen(poFehler.Fehlermeldung, Nothing, "Info", "F")
                Exit Sub
            End If
            MeineLoggfunktionen.Loggen($"Benutzerspezifische Daten wurden erfolgreich an den Ablageort entpackt.", Nothing, "Info", "F")

            MeineLoggfunktionen.Loggen($"Ablageort der benutzerspezifische Daten wird in ZalleVan registriert.", Nothing, "Info", "F")
            ' If this write fails, the unpacked data stays in the folder, but poZielOrdner is not
            ' set and the caller receives -6.
            MeineAppConfig.SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", ZielverzeichnisBenutzerspezifischeDaten, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                poFehler.Fehlercode = -6
                poFehler.Fehlermeldung = $"Beim Setzen des Schlüsselwertes AblageortBenutzerspezifischeDaten in der app.config trat ein Fehler auf. Fehlercode={MeinFehler.Fehlercode}, Fehlermeldung={MeinFehler.Fehlermeldung}"
                MeineLoggfunktionen.Loggen(poFehler.Fehlermeldung, Nothing, "Info", "F")
                Exit Sub
            End If
            MeineLoggfunktionen.Loggen($"Ablageort der benutzerspezifische Daten wurde erfolgreich in ZalleVan registriert.", Nothing, "Info", "F")


            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = $"Der Ablageort für die benutzerspezifischen Daten wurde erfolgreich festgelegt auf {ZielverzeichnisBenutzerspezifischeDaten}"
            poZielOrdner = ZielverzeichnisBenutzerspezifischeDaten
        Catch ex As Exception
            poFehler.Fehlercode = -99
            poFehler.Fehlermeldung = $"Bei der Festlegung des Ablageortes der benutzerspezifischen Daten trat ein Fehler auf.{vbNewLine}Message={ex.Message}{vbNewLine}InnerException={ex.InnerException}{vbNewLine}Stacktrace={ex.StackTrace}"
            Exit Sub
        End Try

    End Sub
End Class
