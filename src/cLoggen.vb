Imports ValdaRex_statisch.Models
Imports Microsoft.EntityFrameworkCore

Public Class cLoggen
    ' Definition eines Delegates (Funktionszeiger) und eines Events.
    Public Delegate Sub AktualisiereStatusfensterEventHandler(piNachricht As String, piUeberschrift As String)
    Public Event AktualisiereStatusfenster As AktualisiereStatusfensterEventHandler
    ' One instance for the whole run, so every entry of this program start carries the same SessionId.
    Private Shared Sitzung As New cProgrammParameter

    ''' <summary>
    ''' SchreibeInLogdatei schreibt den übergebenen Text (LogText) in die Logdatei (txt-Datei) unter Anfügung
    ''' von Zeit- und Datumsinformationen.
    ''' </summary>
    Public Sub SchreibeInLogdatei(piNachricht As String, piProzedurName As String, Optional piMeldungsart As String = "Info", Optional piNeuAnlegen As Boolean = False)
        Dim ParameterClass As New cProgrammParameter
        Dim lcPfad As String = ParameterClass.PfadLogateien & "\ZalleVan_logdatei.txt"

        ' Writing with append False overwrites the file, so piNeuAnlegen discards all earlier
        ' entries and starts again with the header.
        If piNeuAnlegen Or Not System.IO.File.Exists(lcPfad) Then
            My.Computer.FileSystem.WriteAllText(lcPfad, "DATUM_UHRZEIT;MELDUNGSART;PROZEDURNAME;LOGTEXT" & vbCrLf, False)

        End If

        ' Fields are separated by semicolons. Date.Now.ToString uses the current culture's format.
        Dim LogText As String = String.Format("{0};{1};{2};{3}", Date.Now.ToString, piMeldungsart, piProzedurName, piNachricht)
        My.Computer.FileSystem.WriteAllText(lcPfad, LogText & vbCrLf, True)

    End Sub


    Public Sub LogDateiKuerzen(Optional piMaxAnzahlZeilen As Integer = 1000)


        Dim pcProgrammParameter As New cProgrammParameter
        Dim psPfadLogdatei = pcProgrammParameter.PfadLogateien & "\ZalleVan_logdatei.txt"
        Try
            ' Alle Zeilen lesen
            Dim lines As String() = IO.File.ReadAllLines(psPfadLogdatei)

            ' Prüfen,ob Datei leer ist. Wenn ja, kann nix gemacht werden.
            If lines.Length = 0 Then
                Return ' Datei ist leer, nix tun.
            End If

            ' Prüfen, ob die Anzahl der Zeilen größer als piMaxAnzahlZeilen ist.
            ' Wenn nicht, muss nicht gekürzt werden.
            If lines.Length <= piMaxAnzahlZeilen Then
                Return ' Datei unter erwarteter Länge; nix kürzen
            End If

            ' Neues Array anlegen für die neue Dateiinhalte
            Dim gekuerzteLines(piMaxAnzahlZeilen - 1) As String

            ' 1. Zeile für die Kopfzeile reservieren
            gekuerzteLines(0) = lines(0)

            ' die letzten N-1 Zeilen übernehmen
            Array.Copy(lines, UBound(lines) - piMaxAnzahlZeilen + 2, gekuerzteLines, 1, piMaxAnzahlZeilen - 1)

            ' Datei mit den gekürzten Zeilen überschreiben
            IO.File.WriteAllLines(psPfadLogdatei, gekuerzteLines)

        Catch ex As IO.DirectoryNotFoundException
        Catch ex As IO.FileNotFoundException
        Catch ex As Exception
            MsgBox($"Beim Kürzen der Logdatei trat ein Fehler auf. Fehlermeldung: {ex.Message}", MsgBoxStyle.Exclamation, "Fehler")
        End Try
    End Sub
    ''' <summary>
    ''' Loggen gibt einen Logtext an Listbox und/oder Logdatei und zum Messagebox weiter,
    ''' falls es sich um eine Fehlermeldung handelt.
    ''' </summary>
    ''' <param name="PiLogtext">Text, der ausgegeben werden soll.</param>
    ''' <param name="PiProzedurName">Prozedurname, aus der die Ausgabe kommt. Wird für Logdatei verwendet.</param>
    ''' <param name="PiMeldungsart">Meldungsart: FEHLER, F, SKIPP, S, INFO, I . Wird für Logdatei verwendet</param>
    ''' <param name="PiStatusort">Anzeigeort der Meldung: (F)rmStatus, Status(L)eiste</param>
    ''' <param name="PiUeberschrift">Überschrift für LogText</param>
    ''' <param name="PiListboxReset">Soll die Statuslistbox zurückgesetzt werden?</param>
    ''' <param name="PiProzentwert">Fortschritt in Prozent für die Fortschrittsanzeige</param>
    Public Sub Loggen(PiLogtext As String, Optional PiProzedurName As String = Nothing, Optional PiMeldungsart As String = "Info", Optional PiStatusort As String = Nothing, Optional PiUeberschrift As String = Nothing, Optional PiListboxReset As Boolean = False, Optional PiProzentwert As Integer = 0)
        ' In der Variablen PiProzedurName kann eine Information mit Prozedurname übergeben werden, die aus der Funktion, Sub usw. kommt. 
        ' Ihr wird der Name der Klasse vorangestellt, aus der cLoggen.Loggen aufgerufen wurde.
        ' Ist der Prozedurname nicht übergeben, wird nur dieser Klassenname verwendet.
        Dim StackTraceRoutinen As New StackTrace
        ' Frame 1 is the method that called Loggen, so its declaring class prefixes the procedure
        ' name written to the log.
        Dim RoutinenFrame As StackFrame = StackTraceRoutinen.GetFrame(1)
        Dim RoutinenMethode = RoutinenFrame.GetMethod
        Dim ParameterClass As New cProgrammParameter

        Dim ZuVerwendenderProzedurName As String = ""
        If IsNothing(PiProzedurName) Then
            ZuVerwendenderProzedurName = RoutinenMethode.DeclaringType.FullName
        Else
            ZuVerwendenderProzedurName = RoutinenMethode.DeclaringType.FullName & "." & PiProzedurName
        End If
        Dim LogText As String = ""
        If IsNothing(PiUeberschrift) Then
            LogText = PiLogtext
        Else
            LogText = PiUeberschrift & ": " & PiLogtext
        End If

        ' Eintrag in die Logdatei
        Try
            ' A failure to write the log file is swallowed so that the status display and the
            ' error box below still run.
            SchreibeInLogdatei(LogText, ZuVerwendenderProzedurName, PiMeldungsart)
            ' The same entry goes to logtabelle, which the log window, its export and the upload read.
            Using Context As New ZalleVanProgrammContext
                Context.Logtabelles.Add(New Logtabelle With {.LogtabelleDatumuhrzeit = Date.Now.ToString, .LogtabelleSessionid = Sitzung.SessionId,
                                        .LogtabelleMeldungsart = PiMeldungsart, .LogtabelleProzedur = ZuVerwendenderProzedurName, .LogtabelleMeldungstext = LogText})
                Context.SaveChanges()
            End Using
        Catch ex As Exception

        End Try


        ' Mitteilung an den Bediener
        If Not IsNothing(PiStatusort) Then
            If PiListboxReset Then
                ' The reset happens before the new message is added, so the new message is the
                ' first entry afterwards.
                frmStatus.lstStatus.Items.Clear()
            End If
            ' PiStatusort may contain both letters, for example "FL", to show the message in the
            ' window and in the status bar.
            If InStr(PiStatusort, "F") > 0 Then
                If PiLogtext <> "" Then
                    StatussenStatusFenster(PiLogtext, PiUeberschrift)
                End If

                If IsNothing(PiProzentwert) Then
                    If frmStatus.pgbFortschritt.Visible = True Then
                        frmStatus.pgbFortschritt.Visible = False
                    End If
                Else
                    If frmStatus.pgbFortschritt.Visible = False Then
                        frmStatus.pgbFortschritt.Visible = True
                    End If

                    ' Clamps the value to 0..100 so the progress bar only receives values in that
                    ' range.
                    Select Case PiProzentwert
                        Case Is <= 0
                            frmStatus.pgbFortschritt.Value = 0
                        Case Is >= 100
                            frmStatus.pgbFortschritt.Value = 100
                        Case Else
                            frmStatus.pgbFortschritt.Value = PiProzentwert

                    End Select
                End If

            End If
            If InStr(PiStatusort, "L") > 0 Then
                StatussenStatusleiste(PiLogtext, PiUeberschrift)
            End If

        End If

        ' The error box appears whatever PiStatusort is, ignores case, and shows the text
        ' including any heading.
        If UCase(PiMeldungsart) = "FEHLER" Or UCase(PiMeldungsart) = "F" Then
            MsgBox(String.Format("Fehler: {0}", LogText), MsgBoxStyle.Exclamation, "Fehler")
        End If

    End Sub
    ''' <summary>
    ''' StatussenStatusFenster sorgt für die LogText Ausgabe in der Auf-/Zutsehenden Listbox.
    ''' </summary>
    ''' <param name="PiStatusMeldung">Meldung, welche angezeigt werden soll</param>
    ''' <param name="PiUeberschrift">Überschrift für Meldungstext</param>
    Public Sub StatussenStatusFenster(ByVal PiStatusMeldung As String, Optional ByVal PiUeberschrift As String = Nothing, Optional PiListboxReset As Boolean = False)

        ' An empty message hides the window instead of adding an empty line.
        If PiStatusMeldung = "" Then
            frmStatus.Hide()
            Exit Sub
        End If

        If Not frmStatus.Visible Then
            frmStatus.Visible = True
            frmStatus.Show()
        End If

        frmStatus.StatusText.Text = PiStatusMeldung

        ' Listbox zurückstellen
        If PiListboxReset Then
            frmStatus.lstStatus.Items.Clear()
        End If

        ' neuen Eintrag in Listbox eintragen
        frmStatus.lstStatus.Items.Add(PiStatusMeldung)
        ' aktuelle Zeile selektieren
        frmStatus.lstStatus.SetSelected(frmStatus.lstStatus.Items.Count - 1, True)

        If PiUeberschrift <> "" Then
            frmStatus.StatusUeberschrift.Text = PiUeberschrift
        End If
        ' DoEvents lets the window repaint while the caller keeps the UI thread busy. Other
        ' pending events can run here too.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' StatussenStatusleiste sorgt für die LogText Ausgabe in der Statusleiste.
    ''' </summary>
    ''' <param name="PiStatusMeldung">Meldung, welche angezeigt werden soll</param>
    ''' <param name="PiUeberschrift">Überschrift (wird nicht angezeigt)</param>
    Public Sub StatussenStatusleiste(ByVal PiStatusMeldung As String, Optional ByVal PiUeberschrift As String = Nothing)

        If PiStatusMeldung = "" Then
            mdiHaupt.lblStatus.Text = ""
            Exit Sub
        End If
        mdiHaupt.lblStatus.Text = PiStatusMeldung

        Application.DoEvents()
    End Sub
    Public Sub LogKuerzen(PiAnzahlMaxEintraege As Long)
        Dim lcSql As String = ""

        Loggen("Prüfe, ob Log gekürzt werden soll. " &
                   "Max Anzahl Einträge steht bei " & PiAnzahlMaxEintraege)

        Using Context As New ZalleVanProgrammContext
            ' All rows are loaded only to count them.
            Dim Logtabellen() As Logtabelle = Context.Logtabelles.ToArray
            Loggen("Es befinden sich " & Logtabellen.Count & " Einträge in der Logtabelle.")

            If Logtabellen.Count > PiAnzahlMaxEintraege Then
                Loggen("Es muss also gekürzt werden.")

                ' Numbers rows newest first by descending id and deletes every row ranked past the
                ' limit. Example: 1200 rows and a limit of 1000 delete the 200 rows with the
                ' lowest ids.
                lcSql = $"delete from logtabelle
                                where  logtabelle_id in
                                (
                                    select logtabelle_id
                                    from
                                    (
                                        select row_number() over(order by l.logtabelle_id desc) as zeile,
                                               l.*
                                        from   logtabelle l
                                    ) as eintraege
                                    where  eintraege.zeile>{PiAnzahlMaxEintraege}
                                )"
                Try
                    Context.Database.ExecuteSqlRaw(lcSql)
                Catch ex As Exception
                    ' The error is only shown and not passed on, so the caller carries on after a
                    ' failed delete.
                    MsgBox("Fehler beim Kürzen der Logtabelle.", MsgBoxStyle.Exclamation, "Fehler")
                End Try
            Else
                Loggen("Es muss also nicht gekürzt werden.")
            End If

        End Using
    End Sub
    Public Sub SchreibeInLogdateiAusDB(ByVal PiDateiName As String, Optional piMeldungExplorerOeffnen As Boolean = True)
        Dim pfadLogdateien As String = ""
        Dim ParameterClass As New cProgrammParameter
        Dim logStreamWriter As IO.StreamWriter
        Dim logText As String = ""
        Dim lcComplete As String = ""


        pfadLogdateien = ParameterClass.PfadLogateien
        ' Unlike the log file path, no separator is inserted here, so PiDateiName has to supply
        ' it.
        lcComplete = pfadLogdateien & PiDateiName


        ' Append False overwrites an existing export file of the same name.
        logStreamWriter = My.Computer.FileSystem.OpenTextFileWriter(lcComplete, False)

        logStreamWriter.WriteLine("**** Start Export Logdatei ****")
        logStreamWriter.WriteLine("LOGID;SESSIONID;DATUMUHRZEIT;PROZEDURNAME;MELDUNGSART;MELDUNGSTEXT")

        Using context As New ZalleVanProgrammContext
            ' The export is ordered by id, so the oldest entries come first.
            Dim Logtabellen() As Logtabelle = (From lt As Logtabelle In context.Logtabelles Order By lt.LogtabelleId).ToArray

            For Each LogEintrag As Logtabelle In Logtabellen
                logText = $"{LogEintrag.LogtabelleId};{LogEintrag.LogtabelleSessionid};{LogEintrag.LogtabelleDatumuhrzeit};{LogEintrag.LogtabelleProzedur};{LogEintrag.LogtabelleMeldungsart};{LogEintrag.LogtabelleMeldungstext}"
                logStreamWriter.WriteLine(logText)

            Next

            logStreamWriter.WriteLine("**** Ende Export Logdatei ****")
            logStreamWriter.Close()
        End Using

        If piMeldungExplorerOeffnen Then
            Dim message = $"Logdatei {PiDateiName} wurde erstellt.{vbNewLine}{vbNewLine}Möchten Sie den Ordner, in welchem sich die Logdateien befinden, öffnen."
            Dim caption = "Logdatei Export"
            Dim buttons = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
            Dim response = MsgBox(message, buttons, caption)

            If response = MsgBoxResult.Yes Then
                Process.Start("explorer.exe", ParameterClass.PfadLogateien.Replace("\", IO.Path.DirectorySeparatorChar))
            End If

        End If
    End Sub

    ''' <summary>
    ''' 0 returns all three values on separate lines and 1 to 3 return a single value. Any other
    ''' number returns a text instead of throwing.
    ''' </summary>
    Public Function getWindowsVersion(Optional piRueckgabeInformation As Integer = 0) As String
        If piRueckgabeInformation = 0 Then
            'Rückgabe aller Informationen mit Zeilenumbruch 
            Return String.Format("OSFullName={0}{1}OSVersion={2}{3}OSPlatform={4}", My.Computer.Info.OSFullName.ToString, vbNewLine, My.Computer.Info.OSVersion.ToString, vbNewLine, My.Computer.Info.OSPlatform.ToString)
        ElseIf piRueckgabeInformation = 1 Then
            Return My.Computer.Info.OSFullName.ToString
        ElseIf piRueckgabeInformation = 2 Then
            Return My.Computer.Info.OSVersion.ToString
        ElseIf piRueckgabeInformation = 3 Then
            Return My.Computer.Info.OSPlatform.ToString
        Else
            Return String.Format("Angeforderte piRueckgabeinformation ({0}) kann nicht geliefert werden.", piRueckgabeInformation)
        End If
    End Function

    Public Function getZallevanVersion() As String
        Return My.Application.Info.Version.ToString

    End Function

    Public Function getFrameworkVersion() As String
        Return GetDotNetVersion()

    End Function

    Public Function getWordVersion() As String
        Dim keyWord As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Word.Application\CurVer")

        If Not IsNothing(keyWord) Then
            ' Word is identified by the last two characters of the CurVer value. "nicht vorhanden"
            ' is returned when that value is absent.
            Dim objWordVersion = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\Word.Application\CurVer", "", "nicht vorhanden")
            Select Case Right(objWordVersion.ToString, 2)
                Case "12"
                    Return String.Format("2007 ({0})", objWordVersion.ToString)
                Case "14"
                    Return String.Format("2010 ({0})", objWordVersion.ToString)
                Case "15"
                    Return String.Format("2016 ({0})", objWordVersion.ToString)
                Case "16"
                    Return String.Format("2019/2021 ({0})", objWordVersion.ToString)
                Case Else
                    Return String.Format("unbekannt ({0})", objWordVersion.ToString)
            End Select
        Else
            Return "Kein Word installiert"
        End If

    End Function
    Public Function GetDotNetVersion() As String
        Dim dotNetVersion As String = String.Empty
        ' This key only describes an installed .NET Framework 4.x, not the runtime this program
        ' itself runs on.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\NET Framework Setup\\NDP\\v4\\Full")

        If key IsNot Nothing Then
            Dim val As Object = key.GetValue("Release")

            If val IsNot Nothing Then
                dotNetVersion = GetVersionFromReleaseKey(CInt(val))
            End If
        End If

        ' Covers both a missing key and a missing Release value.
        If String.IsNullOrEmpty(dotNetVersion) Then
            dotNetVersion = "Keine .NET-Version gefunden."
        End If

        Return dotNetVersion
    End Function

    Public Function GetVersionFromReleaseKey(ByVal piReleaseKey As Integer) As String
        ' Cases are checked top-down and the first threshold reached wins, so the values must stay
        ' in descending order.
        Select Case piReleaseKey
            Case Is >= 528040
                Return "4.7.2 oder höher"
            Case Is >= 461808
                Return "4.7.1"
            Case Is >= 461308
                Return "4.7"
            Case Is >= 460798
                Return "4.6.2"
            Case Is >= 394802
                Return "4.6.1"
            Case Is >= 394254
                Return "4.6"
            Case Is >= 393295
                Return "4.5.2"
            Case Is >= 393295
                Return "4.5.1"
            Case Is >= 379893
                Return "4.5"
            Case Else
                Return "Ältere Version oder nicht installiert"
        End Select
    End Function


    Public Sub StatusfensterSchliessen()
        frmStatus.Hide()
    End Sub
    Public Sub StatusleisteLeeren()
        mdiHaupt.lblStatus.Text = Nothing
    End Sub
End Class
