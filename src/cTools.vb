' Bundles helpers for the Windows Forms program: loading form fields from the database into
' controls through cDialog, applying the configured font, date, age and BMI calculations, ending
' processes, opening files, finding controls, painting tabs, reading versions and saving dialog
' entries to XML through cXML. The constructor creates the cLoggen, cProgrammParameter and cDialog
' instances that several methods share. If that fails, only a message box appears and the fields
' stay Nothing. Many failures are reported through message boxes or cFehler out parameters rather
' than thrown.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
Imports Microsoft.EntityFrameworkCore

Public Class cTools

    Private Log As cLoggen
    Private MeinDialog As cDialog

    Private ProgrammParameter As cProgrammParameter

    Public Structure sDialogInhalt
        Dim DialogfeldId As Integer
        Dim DialogfeldName As String
        Dim DialogfeldWertId As Integer
        Dim DialogfeldWertWert As String
    End Structure

    ''' <summary>
    ''' A failure here is only shown, not rethrown, so the instance still exists without its helper
    ''' objects.
    ''' </summary>
    Public Sub New()
        Try
            Log = New cLoggen
            ProgrammParameter = New cProgrammParameter
            MeinDialog = New cDialog
        Catch ex As Exception
            MsgBox(String.Format("Bei der Deklaration der Variablen in {0} ist etwas schief gegangen. Message={1}, InnerException={2}, Stacktrace={3}", Me.GetType.Name, ex.Message, ex.InnerException,
                                 ex.StackTrace))
        End Try
    End Sub

    ''' <summary>
    ''' Closes the main window first, writes the end marker to the log, and only then ends all
    ''' message loops with Application.Exit.
    ''' </summary>
    Public Sub programm_beenden()
        Dim c As New cLoggen

        frmHauptfenster.Close()

        c.Loggen("+++ Programmende +++")

        Application.Exit()
    End Sub

    ''' <summary>
    ''' Findet die Gutachtenart des Formulars über den Formularnamen, liest ihre Formularfelder mit ihren
    ''' Werten und setzt jedes vorhandene Control des Formulars. PiName "" steht für alle Felder: dann beginnt das
    ''' Formular mit geleertem aktuellerdialoginhalt, damit das Gutachten nur enthält, was das Formular zeigt.
    ''' </summary>
    Public Sub FormularfelderEinlesenUndSetzenAusDB(PiForm As Form, PiName As String)
        If PiName = "" Then TabellenAufraeumen()
        Using db As New Models.ZalleVanProgrammContext
            ' Collects the ids of the fields assigned to the Gutachtenart whose
            ' GutachtenartFormname equals the form's Name; if no Gutachtenart matches, the list is
            ' empty and no control is set.
            Dim FeldIds = (From ga In db.Gutachtenenarts
                           Join fzg In db.Formularfeldzugutachtearts On fzg.GutachtenartId Equals ga.GutachtenartId
                           Where ga.GutachtenartFormname = PiForm.Name
                           Select fzg.FormularfeldId).ToList
            ' Contains is translated into an IN condition on the ids; the Include loads each
            ' field's values, which filling a list control needs; with a non-empty PiName at most
            ' the fields of that name remain.
            Dim Formularfelder = db.Formularfelds.Include(Function(ff) ff.Formularfeldwerts).
                Where(Function(ff) FeldIds.Contains(ff.FormularfeldId) AndAlso (PiName = "" OrElse ff.FormularfeldName = PiName)).ToList
            For Each Formularfeld In Formularfelder
                Dim FormularObjekt = CType(MeinDialog.HoleFormularObjektDialog(Formularfeld, PiForm), Control)
                ' A field without a matching control on the form is neither recorded in the
                ' current dialog content nor set.
                If FormularObjekt IsNot Nothing Then
                    MeinDialog.BefuelleAktuellerDialoginhaltInitialDB(Formularfeld)
                    MeinDialog.BefuelleFormularObjektDialog(FormularObjekt, Formularfeld)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Only forwards the changed control to cDialog, which updates the stored dialog content.
    ''' </summary>
    Public Sub AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(PiFormularObjektDialog As Control)

        MeinDialog.SetzeAktuellenDialoginhalt(PiFormularObjektDialog)

    End Sub
    ''' <summary>
    ''' Reads the default value of HKEY_CLASSES_ROOT\HTTP\shell\open\command, removes quotes and
    ''' lowercases it. For example, "C:\B\b.exe" -- "%1" becomes c:\b\b.exe -- %1, and cutting after
    ''' the last ".exe" leaves c:\b\b.exe. Without a Catch, any exception reaches the caller; the
    ''' Finally still closes the key.
    ''' </summary>
    Public Function getDefaultBrowser() As String
        Dim browser As String = String.Empty
        Dim r As Microsoft.Win32.RegistryKey = Nothing

        Try
            r = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)

            '//Get Default Browser
            '//The value of the key is an executable path with a "%1" at the end,
            '//it would be cool only to strip the path out
            browser = r.GetValue(Nothing).ToString().ToLower().Replace("""", "")
            If Not browser.EndsWith("exe") Then
                '//get rid of everything after the ".exe"
                browser = browser.Substring(0, browser.LastIndexOf(".exe") + 4)
            End If

        Finally
            If r IsNot Nothing Then r.Close()
        End Try
        Return browser
    End Function

    ''' <summary>
    ''' Sets Segoe UI at ProgrammParameter.SchriftGroesse on every control of the form. Nested
    ''' controls are handled through CheckFont_Children before their parent is set. A control that
    ''' rejects the font is skipped silently, so one failure does not stop the loop.
    ''' </summary>
    Public Sub CheckFont(ByRef frm As Form)

        Dim MeinFont As New Font("Segoe UI", ProgrammParameter.SchriftGroesse)

        For Each Steuerelement As Control In frm.Controls

            If Steuerelement.HasChildren Then
                CheckFont_Children(Steuerelement)
            End If
            Try

                Steuerelement.Font = MeinFont

            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Recurses depth first through the controls and creates one new Font per call; the same font
    ''' object is assigned to all controls of one level.
    ''' </summary>
    Public Sub CheckFont_Children(ByRef parent As Control)

        Dim MeinFont As New Font("Segoe UI", ProgrammParameter.SchriftGroesse)

        For Each subcontrol As Object In parent.Controls
            Dim subctrl As Control = DirectCast(subcontrol, Control)
            If subctrl.HasChildren Then
                CheckFont_Children(subctrl)
            End If

            Try
                subctrl.Font = MeinFont
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Builds yyyyMMdd integers from fixed character positions, so both strings must be in
    ''' dd.MM.yyyy form. Example: 15.06.1980 gives 19800615 and 14.06.2020 gives 20200614; the
    ''' difference 399999 divided by 10000 is 39.9999, which truncates to 39. A day later it reaches
    ''' 400000 and the result becomes 40.
    ''' </summary>
    Public Function BerechneAlter(PiGeburtsdatum As String, PiStichtag As String) As String
        If IsDate(PiGeburtsdatum) And IsDate(PiStichtag) Then


            Dim Geburtsdatum As Integer = Convert.ToInt32(Right(PiGeburtsdatum, 4) & Mid(PiGeburtsdatum, 4, 2) & Left(PiGeburtsdatum, 2))
            Dim Stichtag As Integer = Convert.ToInt32(Right(PiStichtag, 4) & Mid(PiStichtag, 4, 2) & Left(PiStichtag, 2))

            Dim Alter As Double = Math.Truncate((Stichtag - Geburtsdatum) / 10000)

            Return Alter.ToString

        Else
            ' Either value not being a date yields Nothing rather than an error.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Weight in kilograms and height in centimetres: 80 and 180 give 80 / 1.8^2 = 24.69, rounded
    ''' to 24.7. If either input is not numeric, the placeholder text "BMI" is returned instead. A
    ''' height of 0 gives an infinite Double rather than an exception.
    ''' </summary>
    Public Function BerechneBMI(PiGewicht As String, PiGroesse As String) As String
        If IsNumeric(PiGewicht) And IsNumeric(PiGroesse) Then

            Dim Gewicht = Val(PiGewicht)
            Dim Groesse = Val(PiGroesse)
            Dim CalcBMI As Double = Math.Round(Gewicht / ((Groesse / 100) ^ 2), 1)

            Return CalcBMI.ToString

        Else
            Return "BMI"
        End If
    End Function

    Public Sub TabellenAufraeumen()

        'Löschen des Inhalts von Aktueller Dialoginhalt
        Using db As New Models.ZalleVanProgrammContext
            ' Removes every row of aktuellerdialoginhalt without a WHERE clause;
            ' FormularfelderEinlesenUndSetzenAusDB calls this before loading all fields.
            db.Database.ExecuteSqlRaw("delete from aktuellerdialoginhalt")
        End Using

    End Sub

    ''' <summary>
    ''' An empty input silently yields Nothing, while a non-date input also shows a warning. Any
    ''' accepted date is normalised to dd.MM.yyyy, e.g. "1.2.2020" becomes "01.02.2020".
    ''' </summary>
    Public Function AlsDatum(PiEingabeString As String) As String
        If PiEingabeString = "" Then
            Return Nothing
        Else
            If IsDate(PiEingabeString) Then
                Dim MeinDatumswert = Convert.ToDateTime(PiEingabeString)
                Return MeinDatumswert.ToString("dd.MM.yyyy")
            Else
                MsgBox("Der eingegebene Wert ist leer oder kein Datumswert.", MsgBoxStyle.Exclamation, "Fehler Datumswert")
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' PiFormat is a .NET date format string; SpeichereDialogDaten passes "yyyyMMdd" for file
    ''' names.
    ''' </summary>
    Public Function DatumHeute(Optional PiFormat As String = "dd.MM.yyyy") As String
        DatumHeute = Now.ToString(PiFormat)
    End Function

    ''' <summary>
    ''' Returns the text after the last "\" or "/". A trailing separator gives "", and a path without
    ''' one gives Nothing.
    ''' </summary>
    Public Function ErmittleDateiname(PiPfad As String) As String
        Dim i As Integer
        Dim intLen As Integer

        intLen = Len(PiPfad)
        ' Scans from the last character backwards, so the rightmost separator of either kind
        ' decides.
        For i = intLen To 1 Step -1
            If Mid(PiPfad, i, 1) = "\" OrElse Mid(PiPfad, i, 1) = "/" Then
                Return Right(PiPfad, Len(PiPfad) - i)
            End If
        Next
        ErmittleDateiname = Nothing
    End Function

    ''' <summary>
    ''' Only the exact value "Herr" maps to "Mann"; any other value maps to "Frau", and no selection
    ''' returns the placeholder "Geschlecht".
    ''' </summary>
    Public Function MannOderFrau(PiSelectedItem As Models.Formularfeldwert) As String

        If IsNothing(PiSelectedItem) Then
            Return "Geschlecht"
        Else
            If PiSelectedItem.FormularfeldwertWert = "Herr" Then
                Return "Mann"
            Else
                Return "Frau"
            End If
        End If


    End Function

    ''' <summary>
    ''' Ends other running instances of this program by process name; BeendeProzess skips the
    ''' current process by its id. Returns how many were ended.
    ''' </summary>
    Public Function BeendeAlleZallevanProzesse() As Integer

        Return BeendeProzess(Process.GetCurrentProcess.ProcessName)

    End Function

    ''' <summary>
    ''' Compares names exactly and returns the number of processes whose Kill did not throw. With
    ''' PiNurHintergrundProzesse only processes with an empty main window title are ended; otherwise
    ''' every match is.
    ''' </summary>
    Public Function BeendeProzess(ByVal PiProzessName As String, Optional ByVal PiNurHintergrundProzesse As Boolean = False) As Integer

        Dim c As Integer = 0
        Dim meinLog As cLoggen = New cLoggen

        meinLog.Loggen("Start BeendeProzess")

        For Each Prozess As Process In Process.GetProcesses()
            ' Der Name wird erst hier gelesen: ein inzwischen beendeter Prozess wirft und ist nicht der zu beendende.
            Dim Prozessname As String = ""
            Try
                Prozessname = Prozess.ProcessName
            Catch ex As InvalidOperationException
            End Try
            If Prozessname = PiProzessName And Prozess.Id <> Process.GetCurrentProcess.Id Then
                meinLog.Loggen("Prozess " & Prozess.ProcessName & " stimmt überein mit zu beendendem Prozess " & PiProzessName)

                ' True when no filter is requested, or when the filter is requested and the
                ' process has no window title.
                If (PiNurHintergrundProzesse And Prozess.MainWindowTitle = "") Or PiNurHintergrundProzesse = False Then
                    meinLog.Loggen("Prozess " & Prozess.ProcessName & " soll gekillt werden.")

                    Try
                        Prozess.Kill()

                        'Die gewünschte Zeit abwarten
                        Warte(250)

                        ' Counted only after Kill and the wait succeed, so a process that refuses
                        ' to end is logged but not counted.
                        c = c + 1
                    Catch ex As Exception
                        meinLog.Loggen(String.Format("Prozess {0} konnte nicht beendet werden.", Prozess.Id))
                    End Try

                End If

            End If

        Next Prozess

        Return c

    End Function

    Public Sub Warte(Optional PiZeitInMS As Integer = 500)

        ' Integer division: 500 gives 50, and the inclusive loop runs 51 times at 10 ms each,
        ' about 510 ms. Values below 10 still give one pass. DoEvents keeps the window responsive
        ' while waiting.
        Dim ZeitAbschnitt = PiZeitInMS \ 10

        For i As Integer = 0 To ZeitAbschnitt
            System.Threading.Thread.Sleep(10)    'Threads zum Schlafen schicken
            Application.DoEvents()          'Nachrichten verarbeiten
        Next


    End Sub

    Public Sub OeffneDateiMitStandardprogramm(ByVal PiDatei As String)
        'simulates double-clicking of the file
        Try
            'Prozess erstellen
            Dim proc As New Process()

            'Prozess konfigurieren
            proc.StartInfo.FileName = PiDatei
            ' Shell execution lets Windows open the document with its associated program rather
            ' than run it as an executable.
            proc.StartInfo.UseShellExecute = True
            ' Mono's shell execute does not pass documents on to the desktop's opener: outside Windows ask xdg-open.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then proc.StartInfo.Arguments = """" & PiDatei.Replace("\", IO.Path.DirectorySeparatorChar) & """" : proc.StartInfo.FileName = "xdg-open"
            proc.StartInfo.RedirectStandardOutput = False

            'Starte das Programm
            proc.Start()

            'Aufräumen
            proc.Dispose()
        Catch ex As Exception
            ' Any failure, such as a missing file or no associated program, only shows this
            ' message; the caller is not told.
            MsgBox("Die Datei konnte nicht mit dem Standardprogramm geöffnet werden.", vbInformation, "Fehler")
        End Try


    End Sub

    ''' <summary>
    ''' Treats the existence of the HKEY_CLASSES_ROOT\Word.Application key as proof that Word is
    ''' installed; the key is closed at once when found.
    ''' </summary>
    Public Function IstWordInstalliert() As Boolean

        Dim regVersion As Microsoft.Win32.RegistryKey
        Dim WordInstalliert As Boolean

        ' Set key to Word Version
        regVersion = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("Word.Application")

        If Not IsNothing(regVersion) Then
            regVersion.Close()
            WordInstalliert = True
            IstWordInstalliert = WordInstalliert
        Else
            WordInstalliert = False
            IstWordInstalliert = WordInstalliert
        End If

    End Function

    Public Function ErmittleForm(ByRef PiControl As Control) As Form
        Dim c As Control = PiControl
        ' Walks up the Parent chain; the control must sit on a Form, otherwise the chain ends in
        ' Nothing and the next Parent access throws.
        Do While TypeOf c IsNot Form
            c = c.Parent
        Loop
        Return CType(c, Form)
    End Function

    Public Function ErmittleKinderForm(ByRef PiElternForm As Form, ByVal PiKinderFormNummer As Integer) As Form
        ' The index is zero-based: with two MDI children, index 2 gives 2 < 3 and returns Nothing.
        If PiElternForm.MdiChildren.Count < PiKinderFormNummer + 1 Then
            Return Nothing
        Else
            Return PiElternForm.MdiChildren(PiKinderFormNummer)
        End If
    End Function

    ''' <summary>
    ''' Depth-first search in Controls order: each control is checked before its children, and the
    ''' first match is returned. Nothing is returned if the name is absent.
    ''' </summary>
    Public Function ErmittleControlMitNamen(piForm As Form, piControlName As String) As Control
        For Each ctrl As Control In piForm.Controls

            'Look if the current control is the one searched for.
            If ctrl.Name = piControlName Then
                Return ctrl
            End If

            'If control has children, search recursively for control
            If ctrl.HasChildren Then
                ' Because ctrl is typed as Control, this call goes to the Control overload below.
                Dim resultControl = ErmittleControlMitNamen(ctrl, piControlName)
                If Not IsNothing(resultControl) Then
                    Return resultControl
                End If
            End If
        Next

        Return Nothing
    End Function

    Public Function ErmittleControlMitNamen(piMutterControl As Control, piControlName As String) As Control

        For Each ctrl As Control In piMutterControl.Controls

            'Look if the current control is the one searched for.
            If ctrl.Name = piControlName Then
                Return ctrl
            End If

            'If control has children, search recursively for control
            If ctrl.HasChildren Then
                Dim resultControl = ErmittleControlMitNamen(ctrl, piControlName)
                If Not IsNothing(resultControl) Then
                    Return resultControl
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Owner-draw handler for a tab. The selected tab gets a light green background and bold text,
    ''' while the others are light gray with regular text. Text is centred in a rectangle inset 5
    ''' pixels left and right and 10 pixels top and bottom. The fonts are disposed after drawing;
    ''' stock brushes need no disposal.
    ''' </summary>
    Public Sub MaleTabControl(sender As Object, e As System.Windows.Forms.DrawItemEventArgs, piTabControl As TabControl)
        Dim TextFarbe As Brush
        Dim HintergrundFarbe As Brush
        Dim RahmenFarbe As Pen

        'GET THE RECTANGLE DETAILS OF THE TAB AREA RECTANGLE
        Dim tabRect As Rectangle = piTabControl.GetTabRect(e.Index)

        'CREATE AN OUTER RECTANGLE FOR THE EACH TAB
        Dim rectOuter As RectangleF = New RectangleF((tabRect.Left + 5), (tabRect.Y + 10), (tabRect.Width - 10), (tabRect.Height - 20))

        'CREATE A STRING FORMAT FOR CENTERING THE TABTEXT
        Dim sf As New StringFormat()
        With sf
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
        End With

        'DRAWS THE TAB BACKGROUND USING THE RECTANGLE AREA OF THE TABS
        If e.State = DrawItemState.Selected Then
            e.Graphics.FillRectangle(Brushes.LightGreen, tabRect)
            e.DrawFocusRectangle()
            TextFarbe = Brushes.Black
            HintergrundFarbe = Brushes.LightGray
            RahmenFarbe = Pens.DarkBlue
            Using meinFontfett = New Font(piTabControl.Font, FontStyle.Bold)
                e.Graphics.DrawString(piTabControl.TabPages(e.Index).Text, meinFontfett, TextFarbe, rectOuter, sf)
            End Using
        Else
            e.Graphics.FillRectangle(Brushes.LightGray, tabRect)
            TextFarbe = Brushes.Black
            HintergrundFarbe = Brushes.Gray
            RahmenFarbe = Pens.Gray
            Using meinFontnormal = New Font(piTabControl.Font, FontStyle.Regular)
                e.Graphics.DrawString(piTabControl.TabPages(e.Index).Text, meinFontnormal, TextFarbe, rectOuter, sf)
            End Using
        End If


    End Sub

    ''' <summary>
    ''' Codes written to poFehler: 0 for success, -1 if reading the version info throws, -2 if the
    ''' file is missing. poVersion is set only on success, and the caller must pass an existing
    ''' cFehler, because its fields are written.
    ''' </summary>
    Public Sub HoleProgrammVersionVonExe(piPfadExecutable As String, ByRef poVersion As String, ByRef poFehler As cFehler)

        If File.Exists(piPfadExecutable) Then
            Try
                'Get the Fileversion of the Executable
                Dim myFileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(piPfadExecutable)

                Dim FileVersion As String = myFileVersionInfo.FileVersion
                Dim ProductVersion As String = myFileVersionInfo.ProductVersion
                Dim FileMajorPart As Integer = myFileVersionInfo.FileMajorPart
                Dim FileBuildPart As Integer = myFileVersionInfo.FileBuildPart
                Dim FilePrivatePart As Integer = myFileVersionInfo.FilePrivatePart

                poFehler.Fehlercode = 0
                poFehler.Fehlermeldung = String.Format("Die Versionsnummer der Datei {0} konnte erfolgreich ermittelt werden.", piPfadExecutable)
                poVersion = $"{FileVersion}"

            Catch ex As Exception
                poFehler.Fehlercode = -1
                poFehler.Fehlermeldung = $"Fehler beim Auslesen der Version: {ex.Message}"
            End Try
        Else
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Die Datei {piPfadExecutable} konnte nicht gefunden werden."
        End If

    End Sub

    ''' <summary>
    ''' Returns the value of the app configuration key "PHPSkriptAdresse" as the version, or "" if
    ''' reading fails. poFehler is replaced by a new cFehler instance, so the caller's reference
    ''' changes.
    ''' </summary>
    Public Sub HoleDokumentenVersion(ByRef poVersion As String, ByRef poFehler As cFehler)

        Dim MeineAppConfig As New cAppConfig
        Dim PHPSkriptAdresseVersionsnummer As String = ""
        Dim MeineFehler As New cFehler
        MeineAppConfig.LiesSchluesselWert("PHPSkriptAdresse", PHPSkriptAdresseVersionsnummer, MeineFehler)

        If MeineFehler.Fehlercode = 0 Then
            poVersion = PHPSkriptAdresseVersionsnummer
        Else
            poVersion = ""
        End If
        poFehler = MeineFehler


    End Sub

    ''' <summary>
    ''' Proposes a file name such as &lt;yyyyMMdd&gt;_Nachname_Vorname.xml from txtNachname and
    ''' txtVorname, using those words when a box is empty. It then writes the form's entries through
    ''' cXML.SchreibeXML2. The form needs TextBoxes with those names and a direct child TabControl
    ''' named tabcHaupt. On cancel, the passed cFehler receives -1.
    ''' </summary>
    Public Sub SpeichereDialogDaten(ByRef piForm As Form, ByRef poFehler As cFehler)

        Dim MeineFehler As New cFehler
        Dim MeinXML = New cXML
        Using meinoSaveFileDialog As New SaveFileDialog

            Dim Nachname = CType(ErmittleControlMitNamen(piForm, "txtNachname"), TextBox).Text
            If Nachname = "" Then Nachname = "Nachname"

            Dim Vorname = CType(ErmittleControlMitNamen(piForm, "txtVorname"), TextBox).Text
            If Vorname = "" Then Vorname = "Vorname"

            meinoSaveFileDialog.Filter = "Dialogeingabe-Dateien (*.xml)|*.xml|Alle Dateien (*.*.)|*.*"
            meinoSaveFileDialog.Title = "Dialogeingaben speichern"
            'Vorschlag zum Start-Verzeichnis
            meinoSaveFileDialog.InitialDirectory = ProgrammParameter.PfadGespeicherteDialogeingaben

            'Vorschlag zum Dateinamen
            meinoSaveFileDialog.FileName = String.Format("{0}_{1}_{2}.xml", DatumHeute("yyyyMMdd"), Nachname, Vorname)

            ' Den Dialog anzeigen und mit der Antwort etwas
            If meinoSaveFileDialog.ShowDialog = DialogResult.OK Then

                Dim NeuerDateiname As String = meinoSaveFileDialog.FileName

                ' Ermittle den Namen des zuletzt geöffneten TabPage Name,
                Dim meinTabControl = CType(piForm.Controls("tabcHaupt"), TabControl)
                Dim AktuellTabPage As TabPage = meinTabControl.SelectedTab
                Dim AktuellTabPageNummer As Integer = meinTabControl.SelectedIndex

                MeinXML.SchreibeXML2(piForm, NeuerDateiname, MeineFehler)

                ' Replaces the caller's cFehler reference with the instance filled by
                ' SchreibeXML2.
                poFehler = MeineFehler

                ' After writing, the remembered tab is selected again and every other tab page is
                ' set invisible.
                meinTabControl.SelectedTab = AktuellTabPage

                For Each TabPageitem In meinTabControl.TabPages
                    If CType(TabPageitem, TabPage).Name <> AktuellTabPage.Name Then
                        CType(TabPageitem, TabPage).Visible = False
                    End If
                Next

            Else
                poFehler.Fehlercode = -1
                poFehler.Fehlermeldung = "Das Speichern wurde abgebrochen."
            End If
        End Using


    End Sub

End Class
