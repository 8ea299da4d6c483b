Imports System.IO
Imports Microsoft.EntityFrameworkCore
Imports Word = Microsoft.Office.Interop.Word

''' <summary>
''' Fills Word templates with the current dialog's placeholders, writes the placeholder sample
''' document and opens Word files.
''' </summary>
Public Class cWord

    ' Dieselben Namen, die cPruefungen.AbgleichTextmarken als dynamische Textmarken kennt.
    Private ReadOnly _GutachterTextmarken As String() = {"#gutachter_vorname#",
                                                        "#gutachter_nachname#",
                                                        "#gutachter_titel#",
                                                        "#gutachter_kürzel#",
                                                        "#gutachter_gutachterin#",
                                                        "#gutachter_derdie#",
                                                        "#gutachter_DerDie#"}

    ''' <summary>
    ''' The template is opened read-only and the result is saved under a new name in
    ''' PfadGespeicherteRohgutachten. PiForm may be Nothing; the file name then uses "Nachname" and
    ''' "Vorname".
    ''' </summary>
    Public Sub StarteUebertragungNachWord(PiVorlage As String, PiForm As Form)

        Dim _Logging As New cLoggen
        Dim _ProgrammParameter As New cProgrammParameter
        ' Stays Nothing until Word is started, so the Catch block quits Word only if it was
        ' created.
        Dim _objWordApplication As Word.Application = Nothing
        Dim _Textmarken As List(Of Models.Aktuelletextmarke)

        _Logging.Loggen($"Die Vorlage {PiVorlage} wird nach Word übertragen.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage")

        ' A missing template is logged and ends the call before any database or Word work.
        If Not File.Exists(PiVorlage) Then
            _Logging.Loggen($"Die Vorlage {PiVorlage} wurde nicht gefunden.", Nothing, "Fehler", "F", "Befüllung Gutachtenvorlage")
            Return
        End If

        Try
            ' The whole Aktuelletextmarkes table is read without a filter. The context is disposed
            ' before Word starts, so no database connection stays open during the Word automation.
            Using context As New Models.ZalleVanProgrammContext
                _Textmarken = context.Aktuelletextmarkes.ToList
            End Using

            ' Quelldateien zuerst, damit deren eigene Textmarken danach ebenfalls ersetzt werden
            _Textmarken = _Textmarken.OrderBy(Function(tm) If(tm.AktuelletextmarkeDateipfad = "", 1, 0)).ThenBy(Function(tm) tm.TextmarkePrio).ToList

            Dim _Markieren As Boolean = _ProgrammParameter.TextMarkierung
            Dim _Farbe As Word.WdColorIndex = Word.WdColorIndex.wdNoHighlight
            ' The colour is looked up only when marking is on; otherwise ErsetzeTextmarke does not
            ' apply it anyway.
            If _Markieren Then _Farbe = ErmittleMarkierungsfarbe(_ProgrammParameter.FarbeMarkierungWord)

            _objWordApplication = New Word.Application
            _objWordApplication.Visible = False

            ' These are positional arguments of Documents.Open: the third is ReadOnly = True and
            ' the fifth is the document password. The template itself is never changed, and the
            ' result reaches disk only through SaveAs2 under a new name.
            Dim _objWordDokument As Word.Document = _objWordApplication.Documents.Open(PiVorlage, , True, , _ProgrammParameter.KennwortWordDokumente)

            ' Order from the sort above: entries with a file path get key 0 and come before text
            ' entries with key 1, each group sorted by TextmarkePrio ascending, with Nothing
            ' before any number. For example, B (file, Prio 5) runs before A (text, Prio 1), so an
            ' A placeholder inside B's file is replaced too.
            For Each _Textmarke In _Textmarken
                ' VB string comparison treats Nothing as equal to "", so an entry without a path
                ' takes the text branch.
                If _Textmarke.AktuelletextmarkeDateipfad <> "" Then
                    ' Plain concatenation, so PfadQuellen must end with a path separator, as in
                    ' Quellen\ followed by brief.docx.
                    Dim _Quelldatei As String = _ProgrammParameter.PfadQuellen & _Textmarke.AktuelletextmarkeDateipfad
                    If File.Exists(_Quelldatei) Then
                        ErsetzeTextmarke(_objWordDokument, _Textmarke.AktuelletextmarkeName, Nothing, _Quelldatei, _Markieren, _Farbe)
                    Else
                        ' When the source file is missing, the placeholder stays in the document
                        ' unchanged.
                        _Logging.Loggen($"Die Quelldatei {_Quelldatei} für die Textmarke {_Textmarke.AktuelletextmarkeName} wurde nicht gefunden.", Nothing, "Fehler")
                    End If
                Else
                    ' Nothing becomes "", so such a placeholder is removed from the document.
                    ErsetzeTextmarke(_objWordDokument, _Textmarke.AktuelletextmarkeName, If(_Textmarke.AktuelletextmarkeEinfuegetext, ""), Nothing, _Markieren, _Farbe)
                End If
            Next

            ' Runs after all table placeholders, so Gutachter placeholders inside inserted files
            ' and texts are replaced as well.
            For Each _Gutachterwert In HoleGutachterwerte()
                ErsetzeTextmarke(_objWordDokument, _Gutachterwert.Key, _Gutachterwert.Value, Nothing, _Markieren, _Farbe)
            Next

            ' The target name is worked out only after the replacements, from the form's name
            ' fields.
            Dim _Zieldatei As String = ErmittleZieldatei(PiForm, PiVorlage)
            _objWordDokument.SaveAs2(_Zieldatei)
            _Logging.Loggen($"Das Gutachten wurde unter {_Zieldatei} gespeichert.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage")

            WordSichtbarOderBeenden(_objWordApplication, _objWordDokument)

        Catch ex As Exception
            ' On any failure Word is quit without saving, which discards the document opened from
            ' the template.
            _Logging.Loggen($"Beim Übertragen nach Word trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "Fehler")
            If _objWordApplication IsNot Nothing Then _objWordApplication.Quit(False)
        End Try

    End Sub

    ''' <summary>
    ''' Lists every placeholder of the form's Gutachtenart (via its Formularfelder) and the
    ''' Gutachter placeholders, and saves the list in PfadGespeicherteRohgutachten.
    ''' </summary>
    Public Sub ErstelleTextmarkenMusterDokument(PiForm As Form)

        Dim _Logging As New cLoggen
        Dim _ProgrammParameter As New cProgrammParameter
        ' PiForm is read before the Try, so unlike StarteUebertragungNachWord this method needs a
        ' form that is not Nothing.
        Dim _Formname As String = PiForm.Name
        Dim _Gutachtenart As Models.Gutachtenart
        Dim _Textmarken As List(Of Models.Textmarke)

        Using context As New Models.ZalleVanProgrammContext
            ' If several Gutachtenarts carry the same form name, only the first one returned is
            ' used.
            _Gutachtenart = context.Gutachtenenarts.FirstOrDefault(Function(ga) ga.GutachtenartFormname = _Formname)

            If IsNothing(_Gutachtenart) Then
                _Logging.Loggen($"Zum Formular {_Formname} wurde keine Gutachtenart gefunden.", Nothing, "Fehler")
                Return
            End If

            ' Copied to a local so the query lambda captures a Long value rather than the entity.
            Dim _GutachtenartId As Long = _Gutachtenart.GutachtenartId
            ' Converted to Long? so the list matches the nullable Textmarke.FormularfeldId in the
            ' Contains call below, which EF turns into an IN list.
            Dim _FormularfeldIds As List(Of Long?) = context.Formularfeldzugutachtearts.
                Where(Function(fz) fz.GutachtenartId = _GutachtenartId).
                Select(Function(fz) CType(fz.FormularfeldId, Long?)).ToList

            ' Include loads each placeholder's field, so FormularfeldName is still available after
            ' the context is disposed.
            _Textmarken = context.Textmarkes.Include(Function(tm) tm.Formularfeld).
                Where(Function(tm) _FormularfeldIds.Contains(tm.FormularfeldId)).ToList
        End Using

        Dim _objWordApplication As Word.Application = Nothing
        Try
            _objWordApplication = New Word.Application
            _objWordApplication.Visible = False

            Dim _objWordDokument As Word.Document = _objWordApplication.Documents.Add()
            ' InsertAfter and InsertParagraphAfter extend this range, so each insert lands at the
            ' end of the document.
            Dim _Inhalt As Word.Range = _objWordDokument.Content

            _Inhalt.InsertAfter($"Textmarken der Gutachtenart {_Gutachtenart.GutachtenartBezeichnung}")
            _Inhalt.InsertParagraphAfter()
            _Inhalt.InsertParagraphAfter()

            ' Sorted by name with the default string comparer. A placeholder without a loaded
            ' field is listed by its name alone.
            For Each _Textmarke In _Textmarken.OrderBy(Function(tm) tm.TextmarkeName)
                If _Textmarke.Formularfeld IsNot Nothing Then
                    _Inhalt.InsertAfter($"{_Textmarke.TextmarkeName}{vbTab}{_Textmarke.Formularfeld.FormularfeldName}")
                Else
                    _Inhalt.InsertAfter(_Textmarke.TextmarkeName)
                End If
                _Inhalt.InsertParagraphAfter()
            Next

            ' An empty paragraph separates the database placeholders from the fixed Gutachter
            ' ones.
            _Inhalt.InsertParagraphAfter()
            For Each _Gutachtertextmarke In _GutachterTextmarken
                _Inhalt.InsertAfter(_Gutachtertextmarke)
                _Inhalt.InsertParagraphAfter()
            Next

            ' Gives yyyyMMdd_Textmarken_<form name>.docx. No template is passed, so only existing
            ' files lead to a _2 or _3 suffix.
            Dim _Zieldatei As String = NeuerDateiname(_ProgrammParameter.PfadGespeicherteRohgutachten,
                                                      $"{Now.ToString("yyyyMMdd")}_Textmarken_{_Formname}", ".docx")
            _objWordDokument.SaveAs2(_Zieldatei)
            ' The count covers the database placeholders only, not the seven Gutachter
            ' placeholders.
            _Logging.Loggen($"Das Textmarken-Musterdokument wurde unter {_Zieldatei} gespeichert ({_Textmarken.Count} Textmarken).", Nothing, "Info")

            WordSichtbarOderBeenden(_objWordApplication, _objWordDokument)

        Catch ex As Exception
            _Logging.Loggen($"Beim Erstellen des Textmarken-Musterdokuments trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "Fehler")
            If _objWordApplication IsNot Nothing Then _objWordApplication.Quit(False)
        End Try

    End Sub

    ''' <summary>
    ''' Templates, diagnoses, assessing bodies and placeholder sources in one list; an empty source
    ''' adds nothing, so the result is never Nothing.
    ''' </summary>
    Public Function holeAlleWorddokumente() As List(Of cWordDokument)

        Dim _Worddokumente As New List(Of cWordDokument)
        Dim _Vorlage As New cVorlage
        Dim _Diagnose As New cDiagnose
        Dim _BegutachtendeStelle As New cBegutachtendeStelle
        Dim _Textmarke As New cTextmarke

        ' The result keeps this order: templates, diagnoses, assessing bodies, then placeholder
        ' sources.
        For Each _Liste In {_Vorlage.holeAlleWordVorlagen,
                            _Diagnose.holeAlleWordDiagnosen,
                            _BegutachtendeStelle.holeAlleWordBegutachtendeStellen,
                            _Textmarke.holeAlleWordTextmarken}
            If Not IsNothing(_Liste) Then _Worddokumente.AddRange(_Liste)
        Next

        Return _Worddokumente

    End Function

    Public Sub OeffneWordDatei(PiPfadDateiname As String)

        Dim _Logging As New cLoggen

        If Not File.Exists(PiPfadDateiname) Then
            _Logging.Loggen($"Die Datei {PiPfadDateiname} wurde nicht gefunden.", Nothing, "Fehler")
            Return
        End If

        Try
            ' This Word instance stays running and visible for the user; the method neither closes
            ' the document nor quits Word.
            Dim _objWordApplication As New Word.Application
            ' Opened for editing, unlike the read-only template in StarteUebertragungNachWord.
            _objWordApplication.Documents.Open(PiPfadDateiname)
            _objWordApplication.Visible = True
            _Logging.Loggen($"Die Datei {PiPfadDateiname} wurde in Word geöffnet.", Nothing, "Info")
        Catch ex As Exception
            _Logging.Loggen($"Die Datei {PiPfadDateiname} konnte nicht in Word geöffnet werden. Message={ex.Message}", Nothing, "Fehler")
        End Try

    End Sub

    ''' <summary>
    ''' Replaces every occurrence (case-sensitive) with the text or the file's content and returns
    ''' how many were replaced. The insert goes through Range.Text, which has no length limit,
    ''' unlike Find's ReplaceWith.
    ''' </summary>
    Private Function ErsetzeTextmarke(PiDokument As Word.Document, PiTextmarke As String, PiText As String, PiQuelldatei As String,
                                      PiMarkieren As Boolean, PiFarbe As Word.WdColorIndex) As Integer
        Dim _Anzahl As Integer = 0
        ' Each successful Execute moves this range onto the match, so the replacement below acts
        ' on exactly the found text.
        Dim _Bereich As Word.Range = PiDokument.Content

        With _Bereich.Find
            .ClearFormatting()
            .Text = PiTextmarke
            .MatchCase = True
            .Forward = True
            ' wdFindStop ends the search at the document end instead of wrapping to the start,
            ' which together with the collapse below keeps the loop finite.
            .Wrap = Word.WdFindWrap.wdFindStop
        End With

        While _Bereich.Find.Execute()
            If IsNothing(PiQuelldatei) Then
                ' Setting Text on the match replaces it, and the range then spans the new text,
                ' which the highlight below colours.
                _Bereich.Text = PiText
            Else
                _Bereich.InsertFile(PiQuelldatei)
            End If

            If PiMarkieren Then _Bereich.HighlightColorIndex = PiFarbe

            ' Hinter dem eingefügten Text weitersuchen
            _Bereich.Collapse(Word.WdCollapseDirection.wdCollapseEnd)
            _Anzahl += 1
        End While

        ' Callers in this class ignore the returned count.
        Return _Anzahl
    End Function

    ''' <summary>
    ''' The Gutachter settings that frmGutachterdaten writes to the section MeineEinstellungen. A
    ''' missing setting gives an empty text.
    ''' </summary>
    Private Function HoleGutachterwerte() As Dictionary(Of String, String)
        Dim _AppConfig As New cAppConfig
        Dim _Fehler As New cFehler
        Dim _Werte As New Dictionary(Of String, String)

        ' Every read shares one cFehler, and a non-zero Fehlercode after a read turns that value
        ' into "".
        Dim HoleWert = Function(PiSchluessel As String) As String
                           Dim _Wert As String = ""
                           _AppConfig.LiesSchluesselWert_alt(PiSchluessel, _Wert, _Fehler, "MeineEinstellungen")
                           If _Fehler.Fehlercode <> 0 Then Return ""
                           Return _Wert
                       End Function

        ' This is an exact, case-sensitive match, so any other or missing GutachterGeschlecht
        ' gives the male forms.
        Dim _Weiblich As Boolean = HoleWert("GutachterGeschlecht") = "weiblich"

        ' The keys must match _GutachterTextmarken, which lists the same seven names for the
        ' sample document. Add would throw on a repeated key.
        _Werte.Add("#gutachter_vorname#", HoleWert("GutachterVorname"))
        _Werte.Add("#gutachter_nachname#", HoleWert("GutachterNachname"))
        _Werte.Add("#gutachter_titel#", HoleWert("GutachterTitel"))
        _Werte.Add("#gutachter_kürzel#", HoleWert("GutachterKuerzel"))
        _Werte.Add("#gutachter_gutachterin#", If(_Weiblich, "Gutachterin", "Gutachter"))
        _Werte.Add("#gutachter_derdie#", If(_Weiblich, "die", "der"))
        _Werte.Add("#gutachter_DerDie#", If(_Weiblich, "Die", "Der"))

        Return _Werte
    End Function

    ''' <summary>
    ''' Accepts a WdColorIndex name with or without "wd" (wdYellow, Yellow) or its number; anything
    ''' else gives yellow.
    ''' </summary>
    Private Function ErmittleMarkierungsfarbe(PiFarbe As String) As Word.WdColorIndex
        Dim _Farbe As Word.WdColorIndex

        ' ignoreCase is True, so "wdred", "Red" and "red" all give wdRed, the last two through the
        ' "wd" prefix. Enum.TryParse also accepts any numeric string, even one that no member has,
        ' and Nothing or "" fails both attempts and gives yellow.
        If [Enum].TryParse(PiFarbe, True, _Farbe) OrElse [Enum].TryParse("wd" & PiFarbe, True, _Farbe) Then
            Return _Farbe
        End If

        Return Word.WdColorIndex.wdYellow
    End Function

    ''' <summary>
    ''' Built like cTools.SpeichereDialogDaten's name: yyyyMMdd_Nachname_Vorname, here with .docx.
    ''' </summary>
    Private Function ErmittleZieldatei(PiForm As Form, PiVorlage As String) As String
        Dim _ProgrammParameter As New cProgrammParameter
        Dim _Tools As New cTools
        Dim _Nachname As String = ""
        Dim _Vorname As String = ""

        If Not IsNothing(PiForm) Then
            ' Controls are found by name; a missing one keeps the empty default, which the lines
            ' below replace.
            Dim _Control As Control = _Tools.ErmittleControlMitNamen(PiForm, "txtNachname")
            If Not IsNothing(_Control) Then _Nachname = _Control.Text
            _Control = _Tools.ErmittleControlMitNamen(PiForm, "txtVorname")
            If Not IsNothing(_Control) Then _Vorname = _Control.Text
        End If

        If _Nachname = "" Then _Nachname = "Nachname"
        If _Vorname = "" Then _Vorname = "Vorname"

        Dim _Dateiname As String = String.Format("{0}_{1}_{2}", _Tools.DatumHeute("yyyyMMdd"), _Nachname, _Vorname)
        ' Only the file name is cleaned: Müller/Schmidt becomes Müller_Schmidt, while the folder
        ' from the parameters is used as it stands.
        For Each _Zeichen In Path.GetInvalidFileNameChars
            _Dateiname = _Dateiname.Replace(_Zeichen, "_"c)
        Next

        ' Passing the template makes NeuerDateiname skip any candidate that names the template.
        Return NeuerDateiname(_ProgrammParameter.PfadGespeicherteRohgutachten, _Dateiname, ".docx", PiVorlage)
    End Function

    ''' <summary>
    ''' Appends _2, _3, ... while the file exists, so no report and never the template is
    ''' overwritten.
    ''' </summary>
    Private Function NeuerDateiname(PiPfad As String, PiName As String, PiEndung As String, Optional PiVorlage As String = "") As String
        ' Plain concatenation, so PiPfad must end with a path separator.
        Dim _Kandidat As String = PiPfad & PiName & PiEndung
        Dim _Nummer As Integer = 1

        ' Numbering starts at 2: if x.docx exists the next try is x_2.docx, then x_3.docx, and so
        ' on. The template name is compared ignoring case, as Windows treats file names.
        While File.Exists(_Kandidat) OrElse String.Equals(_Kandidat, PiVorlage, StringComparison.OrdinalIgnoreCase)
            _Nummer += 1
            _Kandidat = PiPfad & PiName & "_" & _Nummer & PiEndung
        End While

        Return _Kandidat
    End Function

    ''' <summary>
    ''' WordSichtbar leaves Word open and visible; otherwise the document is closed and Word quit.
    ''' </summary>
    Private Sub WordSichtbarOderBeenden(PiWordApplication As Word.Application, PiWordDokument As Word.Document)
        Dim _ProgrammParameter As New cProgrammParameter

        ' When Word stays visible, the document remains open for the user and nothing is closed
        ' here.
        If _ProgrammParameter.WordSichtbar Then
            PiWordApplication.Visible = True
        Else
            ' Closed without saving, because the callers have already saved it with SaveAs2.
            PiWordDokument.Close(False)
            PiWordApplication.Quit(False)
        End If
    End Sub

End Class
