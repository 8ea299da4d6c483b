Imports System.IO
Imports ValdaRex_statisch.ModelsBenutzer
Imports ValdaRex_statisch.Models
Imports Microsoft.EntityFrameworkCore
Imports Word = Microsoft.Office.Interop.Word

Public Class cPruefungen

    Private Structure sFunktionsRueckgabe
        Dim PruefungAuffaellig As Boolean
        Dim PruefungMeldungstext As String
    End Structure

    ''' <summary>
    ''' Clears the result table, records the selection and fill checks, and returns the number of
    ''' flagged rows. Without a form it returns 1 before clearing or checking anything.
    ''' </summary>
    Function StartePruefungen(Optional ByRef PiForm As Form = Nothing) As Integer

        Dim _Logging As New cLoggen

        If IsNothing(PiForm) Then
            _Logging.Loggen("Es wurde keine Form übergeben.", "cPruefungen.StartePruefungen", "Fehler")
            Return 1
        End If

        PruefungstabelleLeeren()

        Dim _FormControl As Control()
        Dim _Combobox As ComboBox

        ' The form must contain a control of this name somewhere in its tree, and it must be a
        ' ComboBox; otherwise the indexing or the assignment throws.
        _FormControl = PiForm.Controls.Find("comVorlage", True)
        _Combobox = _FormControl(0)

        PruefungIstComboboxItemAusgewaehlt(_Combobox, "Es ist keine Vorlage ausgewählt")

        _FormControl = PiForm.Controls.Find("comAnrede", True)
        _Combobox = _FormControl(0)

        PruefungIstComboboxItemAusgewaehlt(_Combobox, "Es ist keine Anrede ausgewählt")

        Using contextProgramm As New ZalleVanProgrammContext

            Dim _Textmarken = contextProgramm.Aktuelletextmarkes.ToList

            ' Each current placeholder adds one row, flagged or not.
            For Each tm In _Textmarken

                PruefungIstFeldGefuellt(tm)

            Next

            ' Because the table was cleared at the start, this counts only this run's findings.
            Return (From pe In contextProgramm.Pruefungsergebnis
                    Where pe.PruefungsergebnisIstauffaellig = 1).ToArray.Count
        End Using


    End Function


    Private Sub PruefungIstComboboxItemAusgewaehlt(ByRef PiCombobox As ComboBox, PiMeldung As String)

        If IsNothing(PiCombobox.SelectedItem) Then
            ' Stored under this method's own name via reflection, which identifies the kind of
            ' check in the result rows.
            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True, PiMeldung & " (" & PiCombobox.Name & ")")
        Else
            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, "Es wurde etwas aus der Combobox '" & PiCombobox.Name & "' ausgewählt. -> OK")
        End If

    End Sub

    Private Sub PruefungIstFeldGefuellt(PiTextmarke As Aktuelletextmarke)

        Dim _PruefungAuffaellig As Boolean = False

        ' VB treats Nothing as equal to "", so a null field counts as empty. A row is flagged only
        ' when both the text and the file path are empty.
        If PiTextmarke.AktuelletextmarkeEinfuegetext = "" And PiTextmarke.AktuelletextmarkeDateipfad = "" Then
            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True, "Keine Daten für Textmarke " & PiTextmarke.AktuelletextmarkeName & " hinterlegt.")
        Else
            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, "Daten für Textmarke " & PiTextmarke.AktuelletextmarkeName & " hinterlegt.")

        End If

    End Sub

    Private Sub PruefungstabelleLeeren()

        ' Tabelle der Prüfungsergebnisse leeren
        Using context As New ZalleVanProgrammContext


            ' Raw SQL bypasses the change tracker and deletes every row. The table name must match
            ' the mapped table.
            context.Database.ExecuteSqlRaw("delete from pruefungsergebnis")

        End Using

    End Sub

    ''' <summary>
    ''' Opens a fresh context and commits each row at once, so rows already written stay even if a
    ''' later check throws. The flag is stored as 1 or 0, and every reader compares with 1.
    ''' </summary>
    Private Sub PruefungsergebnisEintragen(PiPruefungsname As String, PiPruefungAuffaellig As Boolean, PiMeldungstext As String)

        Using context As New ZalleVanProgrammContext

            ' Prüfungsergebnis eintragen
            Dim _Pruefungsergebnis As New Pruefungsergebni

            With _Pruefungsergebnis

                If PiPruefungAuffaellig Then

                    .PruefungsergebnisIstauffaellig = 1

                Else

                    .PruefungsergebnisIstauffaellig = 0

                End If

                .PruefungsergebnisMeldungstext = PiMeldungstext
                .PruefungsergebnisPruefungsname = PiPruefungsname

            End With

            context.Add(_Pruefungsergebnis)

            context.SaveChanges()

        End Using

    End Sub

    Function AnzahlAuffaelligkeiten() As Integer

        Using contextProgramm As New ZalleVanProgrammContext

            Return (From pe In contextProgramm.Pruefungsergebnis
                    Where pe.PruefungsergebnisIstauffaellig = 1).ToArray.Count
        End Using


    End Function

    Function LiesPruefungsergebnisse() As List(Of Pruefungsergebni)

        Dim _Logging As New cLoggen

        Using context As New ZalleVanProgrammContext

            Dim _Pruefungsergebnisse As List(Of Pruefungsergebni) = (From p In context.Pruefungsergebnis
                                                                     Where p.PruefungsergebnisIstauffaellig = 1).ToList

            ' Returns Nothing rather than an empty list when nothing is flagged, so callers must
            ' test for Nothing.
            If _Pruefungsergebnisse.Count = 0 Then

                _Logging.Loggen("Es konnten keine auffälligen Prüfungen gefunden werden.")

                Return Nothing

            End If

            _Logging.Loggen("Es wurden auffällige Prüfungen gefunden.")

            Return _Pruefungsergebnisse

        End Using

    End Function

    ''' <summary>
    ''' Checks four kinds of linked files, each group in its own Try, so an error in one group is
    ''' logged and the remaining groups still run. Returns True only when a file is missing, and
    ''' then only after showing a notice and the result dialog. By default earlier rows are kept and
    ''' the new rows are appended.
    ''' </summary>
    Function PruefungDateienVorhanden(Optional PiPruefungstabelleLeeren As Boolean = False) As Boolean

        Dim _ProgrammParameter As New cProgrammParameter
        Dim _PruefungFehler As Boolean = False
        Dim _PruefungInkonsistent As Boolean = False
        Dim _Logging As New cLoggen

        ' Prüfungstabelle leeren
        If PiPruefungstabelleLeeren Then PruefungstabelleLeeren()

        ' Prüfen, ob Dateien für Begutachtende Stellen vorhanden sind

        Try
            Using context As New ZalleVanBenutzerContext

                Dim _Tabelle() As Begutachtendestelle = (From t In context.Begutachtendestelles).ToArray

                If _Tabelle.Count > 0 Then

                    _Logging.Loggen($"Anzahl Begutachtende Stellen={_Tabelle.Count}")

                    Dim _Counter As Integer = 0

                    For Each _BGStelle In _Tabelle

                        _Counter += 1
                        _Logging.Loggen($"{_Counter}/{_Tabelle.Count}: Prüfe Begutachtendestelle-Datei {_BGStelle.BegutachtendestelleDateiname}", Nothing, "Info", "F")

                        ' The folder parameter is joined directly to the file name, so it must end
                        ' with a path separator.
                        If My.Computer.FileSystem.FileExists(_ProgrammParameter.PfadBegutachtendeStellen & _BGStelle.BegutachtendestelleDateiname) = False Then

                            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True,
                                                       "Die Worddatei '" & _BGStelle.BegutachtendestelleDateiname & "' zur Begutachtenden Stelle '" &
                                                       _BGStelle.BegutachtendestelleBezeichnung &
                                                       "' existiert nicht. Bitte korrigieren Sie die Verknüpfung.")

                            _PruefungFehler = True
                            _PruefungInkonsistent = True

                        End If
                    Next

                End If

            End Using

            ' The OK row is written only when no file was missing and the group did not throw.
            If Not _PruefungFehler Then PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Die Dateiverknüpfungen der Begutachtenden Stellen sind in Ordnung")

        Catch ex As Exception

            _Logging.Loggen($"Fehler bei der Inkonsistenzprüfung der Begutachtenden Stellen. Fehlermeldung: {ex.Message}. Innere Exception: {ex.InnerException}, Stacktrace: {ex.StackTrace}")

        End Try

        ' Reset per group so each OK row depends only on that group's files; _PruefungInkonsistent
        ' is not reset and covers all groups.
        _PruefungFehler = False

        ' Prüfen, ob Dateien für Diagnosen vorhanden sind
        Try
            Using context As New ZalleVanBenutzerContext

                Dim _Tabelle() As Diagnose = (From t In context.Diagnoses).ToArray

                If _Tabelle.Count > 0 Then

                    _Logging.Loggen($"Anzahl Diagnosen={_Tabelle.Count}")

                    Dim _Counter As Integer = 0

                    For Each mydiagnose In _Tabelle

                        _Counter += 1
                        _Logging.Loggen($"{_Counter}/{_Tabelle.Count}: Prüfe Diagnose-Datei {mydiagnose.DiagnoseDiagnosedateiname}", Nothing, "Info", "F")

                        ' The main diagnosis file is required. An empty name yields only the
                        ' folder path, which FileExists reports as missing.
                        If My.Computer.FileSystem.FileExists(_ProgrammParameter.PfadDiagnosen & mydiagnose.DiagnoseDiagnosedateiname) = False Then

                            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True,
                                                       "Die Worddatei '" & mydiagnose.DiagnoseDiagnosedateiname & "' zur Diagnose '" &
                                                       mydiagnose.DiagnoseDiagnosedateiname &
                                                       "' existiert nicht. Bitte korrigieren Sie die Verknüpfung.")

                            _PruefungFehler = True
                            _PruefungInkonsistent = True

                        End If

                        _Logging.Loggen($"{_Counter}/{_Tabelle.Count}: Prüfe Diagnosenchecklisten-Datei {mydiagnose.DiagnoseChecklistedateiname}")

                        ' The checklist is optional. In VB, Nothing equals "", so both null and
                        ' empty names are skipped.
                        If mydiagnose.DiagnoseChecklistedateiname <> "" And
                            My.Computer.FileSystem.FileExists(_ProgrammParameter.PfadDiagnosen & mydiagnose.DiagnoseChecklistedateiname) = False Then

                            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True,
                                                       "Die Worddatei '" & mydiagnose.DiagnoseChecklistedateiname & "' (Checkliste) zur Diagnose '" &
                                                       mydiagnose.DiagnoseChecklistedateiname &
                                                       "' existiert nicht. Bitte korrigieren Sie die Verknüpfung.")

                            _PruefungFehler = True
                            _PruefungInkonsistent = True

                        End If

                    Next

                End If

            End Using

            If Not _PruefungFehler Then PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Die Dateiverknüpfungen der Diagnosen sind in Ordnung")

        Catch ex As Exception

            _Logging.Loggen($"Fehler bei der Inkonsistenzprüfung der Diagnosen. Fehlermeldung: {ex.Message}. Innere Exception: {ex.InnerException}, Stacktrace: {ex.StackTrace}")

        End Try

        _PruefungFehler = False

        ' Prüfen, ob Dateien für Vorlagen vorhanden sind
        Try
            Using context As New ZalleVanBenutzerContext

                Dim _Tabelle() As Vorlage = (From t In context.Vorlages).ToArray

                If _Tabelle.Count > 0 Then

                    _Logging.Loggen($"Anzahl Vorlagen={_Tabelle.Count}")

                    Dim _Counter As Integer = 0

                    For Each myvorlage In _Tabelle

                        _Counter += 1
                        _Logging.Loggen($"{_Counter}/{_Tabelle.Count}: Prüfe Vorlagen-Datei {myvorlage.VorlageDateiname}", Nothing, "Info", "F")

                        If My.Computer.FileSystem.FileExists(_ProgrammParameter.PfadGutachtenvorlagen & myvorlage.VorlageDateiname) = False Then

                            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True,
                                                       "Die Worddatei '" & myvorlage.VorlageDateiname & "' zur Gutachtenvorlage '" &
                                                       myvorlage.VorlageDateiname &
                                                       "' existiert nicht. Bitte korrigieren Sie die Verknüpfung.")

                            _PruefungFehler = True
                            _PruefungInkonsistent = True

                        End If

                    Next

                End If

            End Using

            If Not _PruefungFehler Then PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Die Dateiverknüpfungen der Vorlagen sind in Ordnung")

        Catch ex As Exception

            _Logging.Loggen($"Fehler bei der Inkonsistenzprüfung der Vorlagen. Fehlermeldung: {ex.Message}. Innere Exception: {ex.InnerException}, Stacktrace: {ex.StackTrace}")

        End Try

        _PruefungFehler = False

        ' Prüfen, ob Dateien für Textmarkenquellen vorhanden sind
        Try
            Using context As New ZalleVanProgrammContext

                ' This is an inner join, so contents whose TextmarkeId has no Textmarke row are
                ' not checked. Null paths are filtered here and empty ones in the loop.
                Dim _Tabelle = (From tmi In context.Textmarkeinhalts
                                Join tm In context.Textmarkes
                                    On tmi.TextmarkeId Equals tm.TextmarkeId
                                Where Not tmi.TextmarkeinhaltDateipfad Is Nothing).ToArray

                If _Tabelle.Count > 0 Then

                    _Logging.Loggen($"Anzahl Quellen={_Tabelle.Count}")

                    Dim _Counter As Integer = 0

                    For Each mytextmarke In _Tabelle

                        _Counter += 1
                        _Logging.Loggen($"{_Counter}/{_Tabelle.Count}: Prüfe Quellen-Datei {mytextmarke.tmi.TextmarkeinhaltDateipfad}", Nothing, "Info", "F")

                        If mytextmarke.tmi.TextmarkeinhaltDateipfad <> "" And
                            My.Computer.FileSystem.FileExists(_ProgrammParameter.PfadQuellen & mytextmarke.tmi.TextmarkeinhaltDateipfad) = False Then

                            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True,
                                                       "Die Worddatei '" & mytextmarke.tmi.TextmarkeinhaltDateipfad & "' zur Quelle/Textmarke '" &
                                                       mytextmarke.tm.TextmarkeName &
                                                       "' existiert nicht. Bitte korrigieren Sie die Verknüpfung.")

                            _PruefungFehler = True
                            _PruefungInkonsistent = True

                        End If

                    Next

                End If

            End Using

            If Not _PruefungFehler Then PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Die Dateiverknüpfungen der Quellen/Textmarken sind in Ordnung")

        Catch ex As Exception

            _Logging.Loggen($"Fehler bei der Inkonsistenzprüfung der Quellen. Fehlermeldung: {ex.Message}. Innere Exception: {ex.InnerException}, Stacktrace: {ex.StackTrace}")

        End Try

        _PruefungFehler = False

        If _PruefungInkonsistent Then

            MsgBox("Es wurden Inkonsistenzen gefunden. Im Programm sind Dateien hinterlegt, welche nicht mehr existieren." &
                   " Diese Inkonsistenzen müssen behoben werden, sonst funktioniert das Programm ggf. nicht ordnungsgemäß.", vbInformation, "Inkosistenzprüfung")

            ' ShowDialog blocks until the dialog is closed, so the caller gets the return value
            ' only afterwards.
            frmPruefungsergebnis.ShowDialog()

            Return True

        Else

            Return False

        End If

    End Function

    ''' <summary>
    ''' Writes the header and all grid rows as semicolon-separated lines. The grid needs at least
    ''' one column, since the trailing separator is cut with Length - 1, and every cell needs a
    ''' non-null Value.
    ''' </summary>
    Sub PruefungsergebnisseExportieren(ByRef PiPruefungsergebnisse As DataGridView)

        ' Erstellt eine Datei mit den Auffälligkeiten der Datei- und Textmarkenprüfung.

        Dim _ProgrammParameter As New cProgrammParameter
        Dim _Tools As New cTools
        Dim _StreamWriter As StreamWriter
        ' The yyyyMMdd_HHmmss stamp keeps file names in time order. The file opens in append mode,
        ' so two exports within the same second land in one file.
        Dim _Serverpfad As String = _ProgrammParameter.PfadGespeicherteRohgutachten & "\" & _Tools.DatumHeute("yyyyMMdd_HHmmss") & "_prüfungsergebnisse.csv"
        Dim _Dateiinhalt As String = String.Empty

        ' Datei öffnen
        _StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(_Serverpfad, True)

        ' Kopfzeile bilden
        For Each column As DataGridViewColumn In PiPruefungsergebnisse.Columns
            _Dateiinhalt = _Dateiinhalt & column.HeaderText & ";"
        Next

        ' Example: headers A and B build "A;B;", which is cut to "A;B".
        _Dateiinhalt = _Dateiinhalt.Substring(0, _Dateiinhalt.Length - 1)

        ' Kopfzeile in Datei schreiben
        _StreamWriter.WriteLine(_Dateiinhalt)

        ' PGB-Zeilen schreiben
        For zeile As Integer = 0 To PiPruefungsergebnisse.RowCount - 1

            ' Inhalt löschen
            _Dateiinhalt = String.Empty

            ' Daten übertragen
            For spalte As Integer = 0 To PiPruefungsergebnisse.ColumnCount - 1
                ' In Datei schreiben
                _Dateiinhalt = _Dateiinhalt & PiPruefungsergebnisse.Rows(zeile).Cells(spalte).Value.ToString & ";"
            Next

            _Dateiinhalt = _Dateiinhalt.Substring(0, _Dateiinhalt.Length - 1)

            _StreamWriter.WriteLine(_Dateiinhalt)

        Next

        _StreamWriter.Close()

        Select Case MsgBox($"Die Prüfungsergebnisse wurden in die Datei '{_Serverpfad} geschrieben." & vbNewLine & vbNewLine &
               "Soll diese Datei jetzt geöffnet werden?", vbYesNo + vbQuestion, "Prüfungsergebnisse öffnen?")
            Case MsgBoxResult.Yes

                _Tools.OeffneDateiMitStandardprogramm(_Serverpfad)

        End Select


    End Sub

    ''' <summary>
    ''' Nothing scans every document from the database; otherwise only the one given. Earlier
    ''' results are cleared after both lists are loaded and before scanning.
    ''' </summary>
    Sub PruefeAufInvalideTextmarken(Optional ByVal PiWorddokument As cWordDokument = Nothing)

        Dim _Logging As New cLoggen
        Dim _Textmarke As New cTextmarke
        Dim _Textmarken As List(Of Models.Textmarke) ' Alle Textmarken aus der Datenbank
        Dim _Word As New cWord
        Dim _Worddokumente As New List(Of cWordDokument)
        Dim _WorddokumenteCounter As Integer = 0 ' Dient dem Fortschrittsbalken

        ' Alle Textmarken aus der Datenbank holen
        _Logging.Loggen("Alle Textmarken aus der Datenbank selektieren.", Nothing, "Info", "F")

        ' Loaded once and reused for every document.
        _Textmarken = _Textmarke.holeAlleTextmarken

        _Logging.Loggen($"{_Textmarken.Count} Textmarken in Datenbank gefunden.", Nothing, "Info", "F")

        ' Alle Worddokumente aus der Datenbank holen
        If IsNothing(PiWorddokument) Then

            _Logging.Loggen($"Alle Worddokumente aus der Datenbank selektieren.", Nothing, "Info", "F")
            _Worddokumente = _Word.holeAlleWorddokumente
            _Logging.Loggen($"{_Worddokumente.Count} Worddokumente in Datenbank gefunden.", Nothing, "Info", "F")

        Else

            ' oder nur ein einzelnes Worddokument verwenden
            _Worddokumente.Add(PiWorddokument)

        End If


        ' Prüfungstabelle leeren
        PruefungstabelleLeeren()

        ' Bei den Worddokumenten sämtliche #-Zeichen aufspüren, Start des Bereichs
        ' zwischen Position 0 und EOF merken
        ' Start und Ende ausgeben in Liste
        For Each _Worddokument In _Worddokumente

            ' Alle Textmarken aus dem Worddokument holen

            _WorddokumenteCounter = _WorddokumenteCounter + 1

            ' VB "/" divides in floating point, so document 1 of 3 gives 33 and the last one
            ' always gives 100.
            _Logging.Loggen($"In '{_Worddokument.Dateiname}' werden die Textmarken geprüft.", Nothing, "Info", "F",
                            Nothing, False, CInt(_WorddokumenteCounter / _Worddokumente.Count * 100))

            PruefeAufInvalideTextmarken(_Worddokument, _Textmarken)

        Next

    End Sub

    Private Sub PruefeAufInvalideTextmarken(PiWorddokument As cWordDokument, PiTextmarken As List(Of Models.Textmarke))
        ' ******************************************************************
        '
        ' PiWorddokument
        ' Bezeichner des Worddokuments, welches geprüft werden soll.
        '
        ' ******************************************************************

        Dim _Textmarken As List(Of String) = HoleTextmarkenAusDokument(PiWorddokument)

        ' Prüfen ob gefundene Textmarken in Datenbank vorhanden sind
        AbgleichTextmarken(PiWorddokument, _Textmarken, PiTextmarken)

    End Sub

    ''' <summary>
    ''' Collects every #-delimited candidate as raw text, in document order and with duplicates.
    ''' Requires at least one row in Textmarkes, because Max over an empty table throws. Returns an
    ''' empty list, never Nothing, when the document has no #.
    ''' </summary>
    Private Function HoleTextmarkenAusDokument(PiWorddokument As cWordDokument) As List(Of String)
        ' ******************************************************************
        '
        ' _MaximaleLaengeTextmarken
        ' Länge der längsten Textmarke in der Datenbank. Dieser Wert ist
        ' wichtig, damit in der Word-Datei zwischen den #-Zeichen nicht
        ' zu viele Zeichen gelesen werden, also nicht das gesamte Dokument.
        ' Jedoch sollen alle Textmarken gefunden und überprüft werden, daher
        ' muss die Anzahl zu selektierender Zeichen größer als die Textmarken
        ' mit dem größten Namen sein.
        ' ******************************************************************
        Dim _Logging As New cLoggen
        Dim _ProgrammParameter As New cProgrammParameter
        Dim _Hashkometen As New List(Of Word.Range)
        Dim _Textmarken As New List(Of String)
        Dim _MaximaleLaengeTextmarken As Integer

        ' *********************************************************
        ' Ermitteln, wie lang die längste Textmarke ist
        ' *********************************************************

        Using context As New ZalleVanProgrammContext

            ' Die Länge der längsten Textmarke ermitteln
            _MaximaleLaengeTextmarken = context.Textmarkes.Max(Function(e) e.TextmarkeName.Length)

        End Using


        ' *****************************************************************
        ' Word-Applikation und Dokument öffnen
        ' *****************************************************************
        Dim _objWordApplication As New Word.Application
        With _objWordApplication

            .Visible = False

            ' The third positional argument opens the file read-only and the fifth supplies the
            ' document password, so the scan never writes to the template.
            Dim _objWordDokument As Word.Document = .Documents.Open(PiWorddokument.PfadDateiname.ToString, , True, , _ProgrammParameter.KennwortWordDokumente)
            ' Only the main text story is searched; # signs in headers, footers or text boxes are
            ' not collected.
            Dim _ObjWordContent As Word.Range = _objWordDokument.Content
            ' End of the main text story. All spans are clipped to this position so no Range
            ' reaches past the document.
            Dim _ContentEinfuegepunkt As Long = _ObjWordContent.End

            ' Suchen nach allen #-Zeichen
            With _ObjWordContent.Find
                .Text = "#" ' zu suchender Text
                .Forward = True
                ' With a wrapping search the loop would start again at the first # and never end.
                .Wrap = Word.WdFindWrap.wdFindStop ' Suche am Dokumentende beenden

                ' Erstes Vorkommen des #-Zeichens suchen
                .Execute()

            End With

            ' Solange ein #-Zeichen gefunden wurde, die Fundstelle festhalten
            ' und das nächste #-Zeichen suchen

            While _ObjWordContent.Find.Found

                ' Duplicate is required because the next Execute redefines this same range to the
                ' following match; storing the range itself would leave every entry pointing at
                ' the last hit.
                _Hashkometen.Add(_ObjWordContent.Duplicate) ' neue Position (Fundstelle) als neues Range-Objekt
                ' festhalten

                _ObjWordContent.Find.Execute()

            End While

            ' Range-Objekte durchgehen und Textmarken finden
            ' Es müssen zwei Positionen gefunden werden.
            ' Von +     bis   +20
            ' Von +20   bis   +40
            ' Von +40   bis   +60

            For i = 0 To _Hashkometen.Count - 1

                ' The database names must include their # signs, so a match runs from one #
                ' through the next. Example with a longest name of 15: a # at 10 and the next at
                ' 14 give Range(10, 15) = "#abc#", and both signs are used up. If the next # were
                ' at 40, then 41 − 10 = 31 exceeds 15, so only Range(10, 25) is taken; it matches
                ' no name and is reported. Every span is capped at the document end.
                Dim _StartBereich As Long = _Hashkometen.Item(i).Start ' Hier beginnt der vermeindlich nächste Bereich


                ' 1. Fall - es handelt sich beim aktuellen Bereich um den letzten Bereich
                ' 2. Fall - es handelt sich beim aktuellen Bereich um einen
                ' der mittleren Bereich, aber dennoch länger als der größte Name
                ' einer Textmarke in der Datenbank.
                ' 3. Fall - das nächste #-Zeichen liegt innerhalb der maximalen
                ' Länge einer Textmarke.
                ' Das #-Zeichen gefolgt von einer Zahl ist z. B. in Röntgenmaschinen
                ' hinterlegt.

                If i = _Hashkometen.Count - 1 Then

                    ' Beim aktuellen Bereich handelt es sich um den letzten.
                    ' Z. B. eine Textmarke in der Datenbank, welche mit #vitalparameter#
                    ' benannt ist.
                    ' Prüfen, ob der Start des letzten Bereichs nicht größer ist, als die
                    ' eventuell längste Textmarke inklusive ihrer # -Zeichen.
                    ' Der letzte Bereich erstreckt sich in diesem Fall nicht bis EOF.

                    If _StartBereich + _MaximaleLaengeTextmarken > _ContentEinfuegepunkt Then

                        ' Das nächste # (2. #, also das Ende des letzen Bereichs) liegt hinter EOF
                        ' Ende des Bereichs kann nicht die maximale Länge einer Textmarke hinaus
                        ' gehen. Also das Ende bis EOF nehmen.

                        _Textmarken.Add(_objWordDokument.Range(_StartBereich, _ContentEinfuegepunkt).Text)

                    Else

                        ' Das nächste # (2. #) liegt innerhalb von EOF
                        ' Daher bis zur maximalen Länge der Textmarken im Dokument aus der
                        ' Datenbank suchen.

                        _Textmarken.Add(_objWordDokument.Range(_StartBereich,
                                                              _StartBereich + _MaximaleLaengeTextmarken).Text)

                    End If

                ElseIf _Hashkometen(i + 1).End - _StartBereich > _MaximaleLaengeTextmarken Then
                    ' Wenn nicht der letzte, aber auch keiner der kurzen Bereiche, dann handelt
                    ' es sich um einen der längeren Bereiche (#bereich 1#, #bereich 2#, ...).

                    If _StartBereich + _MaximaleLaengeTextmarken > _ContentEinfuegepunkt Then
                        ' z. B. Ende um +40 hinaus, Maximalwert, EOF jedoch bei +38

                        _Textmarken.Add(_objWordDokument.Range(_StartBereich,
                                                                 _ContentEinfuegepunkt).Text)
                    Else
                        ' Ende hat noch Platz bis EOF

                        _Textmarken.Add(_objWordDokument.Range(_StartBereich,
                                                            _StartBereich + _MaximaleLaengeTextmarken).Text)

                    End If
                Else
                    ' Das nächste #-Zeichen liegt innerhalb der maximalen Länge einer Textmarke:
                    ' Bereich vom aktuellen bis zum nächsten #-Zeichen als Textmarke übernehmen
                    ' und das nächste #-Zeichen überspringen.

                    _Textmarken.Add(_objWordDokument.Range(_Hashkometen(i).Start,
                                                           _Hashkometen(i + 1).End).Text)

                    ' VB honours a change to the For variable inside the body, so the closing # of
                    ' the pair is skipped and never starts a span of its own.
                    i = i + 1

                End If

            Next

            ' False discards changes on both calls, so no save prompt can hold up the hidden Word
            ' instance.
            _objWordDokument.Close(False)
            .Quit(False)

            _objWordDokument = Nothing

        End With

        _objWordApplication = Nothing

        Return _Textmarken

    End Function

    ''' <summary>
    ''' Writes one result row per captured occurrence, so a placeholder used three times yields
    ''' three rows. The final "all found" row appears only if nothing was flagged, which includes an
    ''' empty list.
    ''' </summary>
    Private Sub AbgleichTextmarken(PiWorddokument As cWordDokument,
                                   PiWorddokumentTextmarken As List(Of String),
                                   PiTextmarkenDB As List(Of Models.Textmarke))

        Dim _Logging As New cLoggen
        Dim _Textmarke As Boolean
        Dim _TextmarkenGefunden As Boolean = True
        ' Matching uses exact ordinal equality, so every capitalisation in use must be listed
        ' separately, as with the two derdie variants.
        Dim _DynamischeTextmarken As String() = {"#gutachter_vorname#",
                                                   "#gutachter_nachname#",
                                                   "#gutachter_titel#",
                                                   "#gutachter_kürzel#",
                                                   "#gutachter_gutachterin#",
                                                   "#gutachter_derdie#",
                                                   "#gutachter_DerDie#"}

        ' A Nothing list is recorded as one flagged row for the whole document instead of
        ' per-placeholder rows.
        If IsNothing(PiWorddokumentTextmarken) Then

            ' Ungerade Textmarken im Word-Dokument gefunden
            PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True, $"Das Word-Dokument {PiWorddokument.Dateiname} aus dem Word-Dokument {PiWorddokument.Dateiname} konnte nicht geprüft werden. Es existiert dort eine ungerade Anzahl an #-Zeichen. Damit sind die Textmarken potenziell inkonsistent. Bitte manuell prüfen!")
            _Logging.Loggen($"Das Word-Dokument {PiWorddokument.Dateiname} aus dem Word-Dokument {PiWorddokument.Dateiname} konnte nicht geprüft werden. Es existiert dort eine ungerade Anzahl an #-Zeichen. Damit sind die Textmarken potenziell inkonsistent. Bitte manuell prüfen!")

        Else

            For Each _WorddokumentTextmarke In PiWorddokumentTextmarken


                ' Prüfen, ob in der Datenbank ein Eintrag vorhanden ist
                _Textmarke = False

                ' The dynamic-name test sits inside this loop, so with an empty database list
                ' every placeholder, dynamic ones included, is flagged.
                For Each _DatenbankTextmarke In PiTextmarkenDB

                    ' Prüfen, ob die Textmarke in der Datenbank hinterlegt ist
                    ' Aber: Prüfen, ob die Textmarke eine dynamische Textmarke ist,
                    ' welche keinen Eintrag in der Datenbank hat
                    ' Beispiel:
                    ' _WorddokumentTextmarke = "#gutachter_kürzel#" => True -> Dynamische Textmarke
                    If _DatenbankTextmarke.TextmarkeName.ToString = _WorddokumentTextmarke.ToString Or
                        _DynamischeTextmarken.Contains(_WorddokumentTextmarke.ToString) Then
                        _Textmarke = True
                        Exit For
                    End If

                Next

                ' Prüfen, ob Prüfung bestanden wurde
                If Not _Textmarke Then

                    ' Textmarke nicht in der Datenbank gefunden
                    PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, True, $"Die Textmarke {_WorddokumentTextmarke} aus dem Word-Dokument {PiWorddokument.Dateiname} wurde NICHT in der Datenbank gefunden.")
                    _Logging.Loggen($"Die Textmarke {_WorddokumentTextmarke} aus dem Word-Dokument {PiWorddokument.Dateiname} wurde NICHT in der Datenbank gefunden.")
                    _TextmarkenGefunden = False

                Else

                    ' Textmarke in der Datenbank gefunden
                    PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Die Textmarke {_WorddokumentTextmarke} aus dem Word-Dokument {PiWorddokument.Dateiname} wurde in der Datenbank gefunden.")
                    _Logging.Loggen($"Die Textmarke {_WorddokumentTextmarke} aus dem Word-Dokument {PiWorddokument.Dateiname} wurde in der Datenbank gefunden.")

                End If

            Next

            ' Alle Textmarken im Worddokument sind so wie sie sein sollen
            If _TextmarkenGefunden Then

                PruefungsergebnisEintragen(System.Reflection.MethodBase.GetCurrentMethod().Name, False, $"Alle Textmarken im Word-Dokument {PiWorddokument.Dateiname} wurden in der Datenbank gefunden.")
                _Logging.Loggen($"Alle Textmarken im Word-Dokument {PiWorddokument.Dateiname} wurden in der Datenbank gefunden.")

            End If

        End If

    End Sub

End Class
