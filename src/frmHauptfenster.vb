' Main window of the application: it starts the transfer of the entered data into the chosen Word
' report template, opens the editing dialogs from the menu, and asks for confirmation before the
' program ends. The transfer runs the checks in cPruefungen first and passes the path of the
' selected template to cWord only when they return 0. Changing the template selection swaps which
' paragraph input form is shown. Progress messages go through cLoggen, and the shared frmStatus
' window is hidden again when a run ends or fails its checks.
Imports System.Data.Common
Imports System.Runtime.InteropServices.ComTypes

Public Class frmHauptfenster
    ''' <summary>
    ''' These helpers are created once per window instance; only ProgrammParameter is read in this
    ''' class, to get the template folder.
    ''' </summary>
    Dim Tools As New cTools
    Dim Dialog As New cDialog
    Dim ProgrammParameter As New cProgrammParameter

    Private Sub btnWordUebertragungStarten_Click(sender As Object, e As EventArgs) Handles btnWordUebertragungStarten.Click
        Dim Loggen As New cLoggen
        Loggen.Loggen("Vorprüfungen werden durchgeführt.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage", True, 0)
        Dim Pruefungen As New cPruefungen()
        Dim Word As New cWord()
        Dim iRC As Integer = 0
        ' A nonzero result from StartePruefungen means at least one check was flagged, and then
        ' Word is not touched at all.
        iRC = Pruefungen.StartePruefungen(Nothing)
        If iRC = 0 Then
            ' The full path is a plain string join of folder and file name, so the configured
            ' folder must already end with a path separator.
            Word.StarteUebertragungNachWord(ProgrammParameter.PfadGutachtenvorlagen & CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageDateiname, Nothing)
        Else
            'Check-Dialog für die Einschätzung der Maßnahmen. Normalerweise läuft alles geordnet ab.
            frmStatus.Visible = False
            ' The status window is hidden before this message so it does not stay in front of the
            ' message box or the results form shown next.
            MsgBox("Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt.", MsgBoxStyle.Exclamation, "Prüfungen waren auffällig")
            frmPruefungsergebnis.Show()
        End If
    End Sub
    Private Sub mnuBegutachtendeStellenBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuBegutachtendeStellenBearbeiten.Click
        frmBegutachtendeStelle.ShowDialog()
    End Sub

    Private Sub mnuGutachtenveranlasserBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuGutachtenveranlasserBearbeiten.Click
        frmGutachtenveranlasser.ShowDialog()
    End Sub

    Private Sub mnuDiagnosenBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuDiagnosenBearbeiten.Click
        frmDiagnose.ShowDialog()
    End Sub
    Private Sub VorlagenBearbeitenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VorlagenBearbeitenToolStripMenuItem.Click
        frmVorlagen.ShowDialog()
    End Sub
    Private Sub comVorlage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comVorlage.SelectedIndexChanged
        ' "§11" is tested first, so a template name containing both markers shows the §11 form. A
        ' name with neither marker leaves the current form as it is.
        If InStr(comVorlage.Text, "§11") > 0 Then
            frmParagraph14.Hide()
            frmParagraph11.Show()
        ElseIf InStr(comVorlage.Text, "§14") > 0 Then
            frmParagraph11.Hide()
            frmParagraph14.Show()
        End If
    End Sub

    Private Sub GutachtenÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GutachtenÖffnenToolStripMenuItem.Click
        frmSpeicherVerwaltung.ShowDialog()
    End Sub

    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click
        frmInfoDialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the file existence check is run here, so no user input is needed during the check.
    ''' </summary>
    Private Sub IntegritaetspruefungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InkonsistenzpruefungToolStripMenuItem.Click
        Dim Pruefung As New cPruefungen()
        Dim Loggen As New cLoggen

        'Nur die Prüfung Dateien wird gestartet, da hierbei kein User zugegen sein muss. 
        Loggen.Loggen("Inkonsistenzprüfung Dateien wird durchgeführt.", Nothing, "Info", "F", "Inkonsistenzprüfung", True, 0)

        'Prüfung auf Existenz der Dateien
        If Not Pruefung.PruefungDateienVorhanden(True) Then
            ' PruefungDateienVorhanden(True) returning False is taken to mean that no
            ' inconsistencies were found, so only that case writes this entry.
            Loggen.Loggen("Es wurden keine Inkonsistenzen gefunden.", Nothing, "Info", "F", "Inkonsistenzprüfung", False, 0)
        End If

        Loggen.Loggen("Inkonsistenzprüfung Dateien ist beendet.", Nothing, "Info", "F", "Inkonsistenzprüfung", False, 0)
        frmStatus.Hide()
    End Sub

    Private Sub btnZallevanBeenden_Click(sender As Object, e As EventArgs) Handles btnZallevanBeenden.Click
        Dim Antwort As MsgBoxResult

        'Frage stellen, ob sie die Anwendung wirklich beenden wollen?
        Antwort = MsgBox("Wollen Sie ZalleVan wirklich beenden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ZalleVan beenden?")
        ' End stops the whole application at once instead of closing only this window.
        If Antwort = MsgBoxResult.Yes Then
            End
        End If
    End Sub

    Private Sub frmHauptfenster_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Antwort As MsgBoxResult

        'Frage stellen, ob sie die Anwendung wirklich beenden wollen?
        Antwort = MsgBox("Wollen Sie ZalleVan wirklich beenden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "ZalleVan beenden?")
        If Antwort = MsgBoxResult.Yes Then
            End
        Else
            ' Setting Cancel keeps the main window open when the user answers No.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Draws one tab header itself: a pale green background and dark blue bold text when the tab is
    ''' selected, and light gray with black text otherwise.
    ''' </summary>
    Private Sub MaleTabcontrol(ByRef PiTabcontrol As TabControl, e As System.Windows.Forms.DrawItemEventArgs)

        'Select Drawing state
        Dim brushActive As Brush
        Dim brushInActive As Brush
        Dim penActive As Pen

        'Select drawing location and size
        Dim rectTab As Rectangle = PiTabcontrol.GetTabRect(e.Index)
        ' The text area is the tab rectangle shrunk by 10 pixels on each side, e.g. a 100x30 tab
        ' at (0,0) gives an 80x10 area at (10,10).
        Dim rectItem As New RectangleF(rectTab.Left + 10,
                                       rectTab.Y + 10,
                                       rectTab.Width - 20,
                                       rectTab.Height - 20)
        Dim OSB As New StringFormat

        'Check if tab item is selected
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(System.Drawing.Brushes.PaleGreen, rectTab)
            e.DrawFocusRectangle()
            brushActive = System.Drawing.Brushes.DarkBlue
            brushInActive = System.Drawing.Brushes.LightGray
            penActive = System.Drawing.Pens.DarkBlue
        Else
            e.Graphics.FillRectangle(System.Drawing.Brushes.LightGray, rectTab)
            brushActive = System.Drawing.Brushes.Black
            brushInActive = System.Drawing.Brushes.Gray
            penActive = System.Drawing.Pens.Gray
        End If

        ' A new bold font is made from the form's font for each drawn tab, so it is disposed right
        ' after drawing along with the StringFormat.
        Dim aFont As Font = New System.Drawing.Font(Me.Font, FontStyle.Bold)
        OSB.Alignment = StringAlignment.Center
        OSB.LineAlignment = StringAlignment.Center

        e.Graphics.DrawString(PiTabcontrol.TabPages(e.Index).Text,
                              aFont, brushActive, rectItem, OSB)
        aFont.Dispose()
        OSB.Dispose()

    End Sub

End Class
