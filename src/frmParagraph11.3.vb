' Collects the entries of one report form into shared dialog state and starts filling a Word
' report template from them. Most handlers pass the changed control to
' Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke when the user leaves a field, ticks
' a box or picks a list entry. Derived values, BMI and the question text, are recomputed and
' pushed the same way. Load reads the fields through cTools and enables the save menu item on
' mdiHaupt. Creating the report can save first, runs cPruefungen, and then either transfers to
' Word or shows frmPruefungsergebnis.
Option Explicit On

Partial Public Class frmParagraph11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each handler passes sender, so the shared helper works out for itself which control's value
    ''' it stores.
    ''' </summary>
    Private Sub txtKlientenAlter_Leave(sender As Object, e As EventArgs) Handles txtKlientenAlter.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtKlientenBlutdruckDiastolisch_Leave(sender As Object, e As EventArgs) Handles txtKlientenBlutdruckDiastolisch.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub txtKlientenBlutdruckSystolisch_Leave(sender As Object, e As EventArgs) Handles txtKlientenBlutdruckSystolisch.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtKlientenGewicht_Leave(sender As Object, e As EventArgs) Handles txtKlientenGewicht.Leave
        ' Weight is stored first, then BMI is recomputed from the current text of both weight and
        ' size.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)
        ' Assigning txtBMI.Text in code does not raise txtBMI's Leave event, so the new BMI has to
        ' be pushed into the dialog content here explicitly.
        Dialog.SetzeAktuellenDialoginhalt(txtBMI)
    End Sub

    Private Sub txtKlientenGroesse_Leave(sender As Object, e As EventArgs) Handles txtKlientenGroesse.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' Mirrors the weight handler, so BMI reflects whichever of the two fields was left last.
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)
        Dialog.SetzeAktuellenDialoginhalt(txtBMI)
    End Sub

    Private Sub txtKlientenPuls_Leave(sender As Object, e As EventArgs) Handles txtKlientenPuls.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    ''' <summary>
    ''' Age is pushed on every keystroke as well as on Leave, so its stored value follows typing.
    ''' </summary>
    Private Sub txtKlientenAlter_TextChanged(sender As Object, e As EventArgs) Handles txtKlientenAlter.TextChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' MouseUp and KeyUp both feed the same update, so ticking a class by mouse or by keyboard is
    ''' recorded; a new cFahrerlaubnisKlassen is created each time, so this form keeps no state
    ''' between events.
    ''' </summary>
    Private Sub clbFahrerlaubnisKlassen_MouseUp(sender As Object, e As MouseEventArgs) Handles clbFahrerlaubnisKlassen.MouseUp
        Dim Klassen As New cFahrerlaubnisKlassen
        Klassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub

    Private Sub clbFahrerlaubnisKlassen_KeyUp(sender As Object, e As KeyEventArgs) Handles clbFahrerlaubnisKlassen.KeyUp
        Dim Klassen As New cFahrerlaubnisKlassen
        Klassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub

    Private Sub txtFahrerlaubnisKlassenSonstige_Leave(sender As Object, e As EventArgs) Handles txtFahrerlaubnisKlassenSonstige.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' After the free-text field is stored, the checked-class list is pushed again with the
        ' checklist as argument rather than the text box.
        Dim Klassen As New cFahrerlaubnisKlassen
        Klassen.AktualisiereAktuellerDialogInhalt(clbFahrerlaubnisKlassen)
    End Sub
 

    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comBegutachtendeStelle.SelectedIndexChanged
        Dim BegutachtendeStelle As New cBegutachtendeStelle
        BegutachtendeStelle.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comGutachtenVeranlasser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenVeranlasser.SelectedIndexChanged
        Dim Veranlasser As New cGutachtenveranlasser
        Veranlasser.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' The question text is derived from the selected commissioner and overwrites whatever was
        ' typed before; setting Text raises no Leave, so it is pushed on the next line.
        txtGutachterlicheFragestellung.Text = Veranlasser.SetzeGutachterlicheFragestellung(sender)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(txtGutachterlicheFragestellung)
    End Sub
    Private Sub txtGutachterlicheFragestellung_Leave(sender As Object, e As EventArgs) Handles txtGutachterlicheFragestellung.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comDiagnoseGruppe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comDiagnoseGruppe.SelectedIndexChanged
        ' Changing the diagnosis group refills the diagnosis checklist, just as the search field
        ' does below.
        Dialog.BefuelleChecklistboxDiagnosen(clbDiagnosen)
    End Sub

    Private Sub clbDiagnosen_MouseUp(sender As Object, e As MouseEventArgs) Handles clbDiagnosen.MouseUp
        Dim Diagnose As New cDiagnose
        ' Only MouseUp is handled for diagnoses; no KeyUp handler exists for this list.
        Diagnose.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtMitgeteilteSachlage_Leave(sender As Object, e As EventArgs) Handles txtMitgeteilteSachlage.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxDauermedikation_CheckedChanged(sender As Object, e As EventArgs) Handles cbxDauermedikation.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub frmParagraph11_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ToolsLoad As New cTools
        ToolsLoad.FormularfelderEinlesenUndSetzenAusDB(Me, "")
        ' The save menu item stays enabled while this form is open; the close button turns it off
        ' again after closing.
        mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = True
    End Sub

    Private Sub btnFensterSchliessen_Click(sender As Object, e As EventArgs)
        ' Closing happens only after the user answers Yes; any other answer leaves the form open.
        Dim Antwort = MsgBox("Wollen Sie das aktuelle Fenster wirklich schließen?", vbYesNo + vbQuestion, "Fenster schließen?")
        If Antwort = vbYes Then
            Me.Close()
            mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub cbxCannabisVerhaltensmodul_CheckedChanged(sender As Object, e As EventArgs) Handles cbxCannabisVerhaltensmodul.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxMalt_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMalt.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    
    'Erstellen des Gutachtens
    Private Sub btnGutachtenErstellen_Click(sender As Object, e As EventArgs) Handles btnGutachtenErstellen.Click
        Dim MeineLogger As New cLoggen
        Dim Parameter As New cProgrammParameter
        Dim VorpruefungsErgebnis As Integer = 0
        Dim Fehler As New cFehler
        Dim ToolsDialoge As New cTools
        Dim VorpruefungErgebnis As String = ""

        ' Yes saves and continues even when saving fails; No continues without saving; Cancel or
        ' closing the box returns before anything else runs.
        Dim SpeichernAbfrage = MsgBox("Sollen die Dailogeingaben vor dem Ausfüllen der Gutachtenvolage gespeichert werden?", vbYesNoCancel + vbQuestion, "Speichern?")

        If SpeichernAbfrage = vbYes Then
            ToolsDialoge.SpeichereDialogDaten(Me, Fehler)
            ' A Fehlercode of 0 counts as a successful save; any other value shows Fehlermeldung.
            If Fehler.Fehlercode = 0 Then
                MsgBox("Das Speichern der Dialogdaten war erfolgreich.", MsgBoxStyle.Information + vbOKOnly, "Speichern")
            Else
                MsgBox($"{Fehler.Fehlermeldung}.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler")
            End If

        ElseIf SpeichernAbfrage = vbNo Then
            MsgBox($"Die Dialogdaten werden nicht gespeichert.", MsgBoxStyle.Information + vbOKOnly, "Speichern")
        Else
            MsgBox($"Das Speichern der Dialogdaten und das Ausfüllen der Gutachtenvorlage werden abgebrochen.", MsgBoxStyle.Information + vbOKOnly, "Speichern")
            Exit Sub
        End If

        ' The main window stays disabled during checks and the Word transfer; both the normal path
        ' and the Catch block enable it again.
        mdiHaupt.Enabled = False

        MeineLogger.Loggen($"Vorprüfungen werden durchgeführt.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage", True, 0)


        Try
            Dim MeineForm As frmParagraph11 = Me
            Dim MeinePruefung As New cPruefungen
            ' StartePruefungen returning 0 means every check passed; any other value sends the
            ' user to the result form instead of Word.
            VorpruefungsErgebnis = MeinePruefung.StartePruefungen(MeineForm)

            'Vorpruefungsergebnis auswerten
            If VorpruefungsErgebnis = 0 Then
                'Alle Vorprüfungen erfolgreich: Erstellen der Gutachtenvorlage
                Dim MeineVorlageAlsCombo() As Control = MeineForm.Controls.Find("comVorlage", True)
                ' Controls.Find with True searches nested containers too, and the first match is
                ' taken as the template combo box.
                Dim MeinComboVorlage As ComboBox = MeineVorlageAlsCombo(0)
                ' SelectedItem is cast to ModelsBenutzer.Vorlage; its file name is appended to
                ' PfadGutachtenvorlagen with no separator added, so for example "C:\Vorlagen\" and
                ' "A.dotx" give "C:\Vorlagen\A.dotx".
                Dim MeineVorlage As String = CType(MeinComboVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageDateiname
                MeineLogger.Loggen($"PfadGutachtenvorlagen={Parameter.PfadGutachtenvorlagen}, MeineVorlagendatei={MeineVorlage}, MeineForm.Name={MeineForm.Name}", Nothing, "Info", Nothing, Nothing, False, 0)
                Dim MeinWord As New cWord
                MeinWord.StarteUebertragungNachWord(Parameter.PfadGutachtenvorlagen & MeineVorlage, MeineForm)
            Else
                'Es gab Auffälligkeiten, die Vorprüfung wurde nicht erfolgreich abgeschlossen und muss nachgearbeitet werden
                frmStatus.Visible = False
                ' The status form is hidden before the detailed check results open.
                MeineLogger.Loggen($"Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt.", Nothing, "Fehler", "F", "Befüllung Gutachtenvorlage", False, 0)
                frmPruefungsergebnis.Show()
            End If
        Catch ex As Exception

            ' The exception is logged, and the user is informed by a message.
            MeineLogger.Loggen($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "F", Nothing, Nothing, False, 0)
            ' Restores the same window state as the normal exit; Exit Sub then skips the shared
            ' cleanup below, which this block has already done.
            frmStatus.Hide()
            mdiHaupt.Enabled = True
            MsgBox($"Beim Erstellen des Gutachtens trat ein Fehler auf: {ex.Message}", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler")
            Exit Sub
        End Try
        ' Reached after a Word transfer and after failed checks alike, so both paths re-enable the
        ' main window.
        mdiHaupt.Enabled = True
        frmStatus.Hide()
    End Sub


    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) 

    End Sub

    Private Sub btnLaden_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnZurueck_Click(sender As Object, e As EventArgs)
        Dim ID As Integer
        ' Going back wraps around: from index 0 with 4 tabs it selects index 3.
        ID = tabcHaupt.SelectedIndex

        If ID = 0 Then
            tabcHaupt.SelectTab(tabcHaupt.TabCount - 1)
        Else
            tabcHaupt.SelectTab(ID - 1)
        End If
    End Sub

    Private Sub btnWeiter_Click(sender As Object, e As EventArgs)
        Dim ID As Integer
        ID = tabcHaupt.SelectedIndex

        ' Going forward wraps around: from the last index it returns to 0.
        If ID = tabcHaupt.TabCount - 1 Then
            tabcHaupt.SelectTab(0)
        Else
            tabcHaupt.SelectTab(ID + 1)
        End If
    End Sub

    Private Sub cbxFahrgastBefoerderung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxFahrgastBefoerderung.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxDiagnosenMitgeteilt_CheckedChanged(sender As Object, e As EventArgs) Handles cbxDiagnosenMitgeteilt.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub


    Private Sub txtSuchbegriff_TextChanged(sender As Object, e As EventArgs) Handles txtSuchbegriff.TextChanged
        ' Every change to the search term refills the diagnosis checklist.
        Dialog.BefuelleChecklistboxDiagnosen(clbDiagnosen)
    End Sub
End Class
