' Collects the inputs for a report and keeps a shared "current dialog content" up to date as the
' user works. Text boxes push their value on Leave, and check boxes and combo boxes push it when
' their state changes, through Tools or a helper class created for that one event. Some handlers
' first work out a dependent value: weight and height give the BMI, the chosen initiator fills in
' the question text, and changing the group or the search term refills the diagnosis list. Loading
' reads the fields from the database and enables the main window's save menu item. The create
' button can save first, then locks the main window, runs the checks, and hands the form and the
' chosen template path to cWord.
Partial Public Class frmParagraph99
    Inherits System.Windows.Forms.Form

#Region "Eingaben"
    Private Sub txtPLZ_Leave(sender As Object, e As EventArgs) Handles txtPLZ.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtStrasse_Leave(sender As Object, e As EventArgs) Handles txtStrasse.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtVorname_Leave(sender As Object, e As EventArgs) Handles txtVorname.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtFahrerlaubnisSeit_Leave(sender As Object, e As EventArgs) Handles txtFahrerlaubnisSeit.Leave
        ' An emptied field is not pushed, so whatever value was last pushed for it stays in the
        ' dialog content.
        If Not txtFahrerlaubnisSeit.Text = "" Then
            Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        End If
    End Sub

    Private Sub txtKilometerLeistungFrueher_Leave(sender As Object, e As EventArgs) Handles txtKilometerLeistungFrueher.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtKilometerLeistungJetzt_Leave(sender As Object, e As EventArgs) Handles txtKilometerLeistungJetzt.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNachtraeglicherBefundeingang_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachtraeglicherBefundeingang.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxSondergutachtenGabelstapler_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSondergutachtenGabelstapler.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxSondergutachtenRollstuhlfahrer_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSondergutachtenRollstuhlfahrer.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxBegleitpersonAnwesend_CheckedChanged(sender As Object, e As EventArgs) Handles cbxBegleitpersonAnwesend.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxBetreuung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxBetreuung.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxBesondereMitwirkungspflicht_CheckedChanged(sender As Object, e As EventArgs) Handles cbxBesondereMitwirkungspflicht.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxVerzichtAufGruppeZwei_CheckedChanged(sender As Object, e As EventArgs) Handles cbxVerzichtAufGruppeZwei.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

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
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' The BMI is recomputed from both fields whenever either one is left, so the order in
        ' which the user fills them in does not matter.
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)
        ' Assigning Text in code does not fire any Leave event for txtBMI, so its new value has to
        ' be pushed here explicitly.
        Dialog.SetzeAktuellenDialoginhalt(txtBMI)
    End Sub

    Private Sub txtKlientenGroesse_Leave(sender As Object, e As EventArgs) Handles txtKlientenGroesse.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)
        Dialog.SetzeAktuellenDialoginhalt(txtBMI)
    End Sub

    Private Sub txtKlientenPuls_Leave(sender As Object, e As EventArgs) Handles txtKlientenPuls.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' The age field also pushes on Leave, so with this handler its value is pushed on every
    ''' keystroke as well.
    ''' </summary>
    Private Sub txtKlientenAlter_TextChanged(sender As Object, e As EventArgs) Handles txtKlientenAlter.TextChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub clbFahrerlaubnisKlassen_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles clbFahrerlaubnisKlassen.MouseUp
        ' MouseUp and KeyUp fire after the check state has changed, so the helper reads the
        ' updated selection whether it came from a click or from the keyboard. A new helper
        ' instance is created for each event.
        Dim FahrerlaubnisKlassen As New cFahrerlaubnisKlassen
        FahrerlaubnisKlassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub

    Private Sub clbFahrerlaubnisKlassen_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles clbFahrerlaubnisKlassen.KeyUp
        Dim FahrerlaubnisKlassen As New cFahrerlaubnisKlassen
        FahrerlaubnisKlassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub

    Private Sub txtFahrerlaubnisKlassenSonstige_Leave(sender As Object, e As EventArgs) Handles txtFahrerlaubnisKlassenSonstige.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        Dim FahrerlaubnisKlassen As New cFahrerlaubnisKlassen
        ' The checked list box is passed here, not the text box, so the licence-class content is
        ' rebuilt again after the free-text entry has changed.
        FahrerlaubnisKlassen.AktualisiereAktuellerDialogInhalt(clbFahrerlaubnisKlassen)
    End Sub

    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comBegutachtendeStelle.SelectedIndexChanged
        Dim BegutachtendeStelle As New cBegutachtendeStelle
        BegutachtendeStelle.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comGutachtenVeranlasser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenVeranlasser.SelectedIndexChanged
        Dim GutachtenVeranlasser As New cGutachtenveranlasser
        GutachtenVeranlasser.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' The question text is taken from the selected initiator and replaces whatever was typed
        ' before. Because it is set in code, no Leave event fires, so the next line pushes it.
        txtGutachterlicheFragestellung.Text = GutachtenVeranlasser.SetzeGutachterlicheFragestellung(sender)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(txtGutachterlicheFragestellung)
    End Sub

    Private Sub txtGutachterlicheFragestellung_Leave(sender As Object, e As EventArgs) Handles txtGutachterlicheFragestellung.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comDiagnoseGruppe_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comDiagnoseGruppe.SelectedIndexChanged
        ' The diagnosis list is rebuilt whenever the group changes; the search-term handler at the
        ' end of the class refills the same list.
        Dialog.BefuelleChecklistboxDiagnosen(clbDiagnosen)
    End Sub

    Private Sub clbDiagnosen_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles clbDiagnosen.MouseUp
        Dim Diagnose As New cDiagnose
        Diagnose.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtMitgeteilteSachlage_Leave(sender As Object, e As EventArgs) Handles txtMitgeteilteSachlage.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxDauermedikation_CheckedChanged(sender As Object, e As EventArgs) Handles cbxDauermedikation.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
#End Region

#Region "Aktuelle Dialogeingaben an das Hauptmenü weitergeben"

    Private Sub frmParagraph99_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Die Dialogelemente mit Daten befüllen
        Dim Tools As New ValdaRex_statisch.cTools
        ' This local Tools shadows the Tools used by the input handlers, and it fills every form
        ' field from the database before the user sees the form.
        Tools.FormularfelderEinlesenUndSetzenAusDB(Me, "")

        ' Saving is only possible while this form is open; the close handler turns the menu item
        ' off again.
        mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = True
    End Sub

    Private Sub btnFensterSchliessen_Click(sender As Object, e As EventArgs)
        Dim Frage As MsgBoxResult
        Frage = MsgBox("Wollen Sie das aktuelle Fenster wirklich schließen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fenster schließen?")

        If Frage = MsgBoxResult.Yes Then
            Me.Close()
            ' The menu item is only disabled when the user confirms, so cancelling leaves both the
            ' window and saving available.
            mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = False
        End If
    End Sub
#End Region

#Region "Dialogdaten in der Datenbank speichern"

#End Region

#Region "Gutachten in Word erstellen"

    Private Sub cbxCannabisVerhaltensmodul_CheckedChanged(sender As Object, e As EventArgs) Handles cbxCannabisVerhaltensmodul.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub


    Private Sub cbxMalt_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMalt.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub


    Private Sub btnGutachtenErstellen_Click(sender As Object, e As EventArgs) Handles btnGutachtenErstellen.Click
        Dim Loggen As New cLoggen
        Dim ProgrammParameter As New cProgrammParameter
        Dim Ergebnis As Integer = 0
        Dim Fehler As New cFehler
        Dim Tools As New cTools

        'Überprüfen, ob die Informationen gespeichert werden müssen.
        Dim Antwort As MsgBoxResult = MsgBox("Sollen die Dailogeingaben vor dem Ausfüllen der Gutachtenvolage gespeichert werden?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore, "Speichern?")
        ' Only Yes saves. No carries on without saving, and any other answer stops before the main
        ' window is locked, so nothing needs to be re-enabled on that path.
        If Antwort = MsgBoxResult.Yes Then
            'Speichern gewünscht
            Tools.SpeichereDialogDaten(Me, Fehler)

            ' A Fehlercode of 0 means the save succeeded. In either case the run continues to the
            ' checks; a failed save does not stop the report from being filled.
            If Fehler.Fehlercode = 0 Then
                'Alles in Ordnung
                MsgBox("Das Speichern der Dialogdaten war erfolgreich.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Speichern")
            Else
                'Ein Fehler ist aufgetreten
                MsgBox($"{Fehler.Fehlermeldung}.", MsgBoxStyle.Exclamation, "Fehler")
            End If
        ElseIf Antwort = MsgBoxResult.No Then
            'Kein Speichern gewünscht
            MsgBox("Die Dialogdaten werden nicht gespeichert.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Speichern")
        Else
            'Abbruch gewünscht oder auf "Stop" gclickt
            MsgBox("Das Speichern der Dialogdaten und das Ausfüllen der Gutachtenvorlage werden abgebrochen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Speichern")
            ' Leaving here skips the checks and the Word transfer entirely.
            Exit Sub
        End If

        'Alles deaktivieren
        mdiHaupt.Enabled = False

        ' From here on the main window stays locked until the end of the method or the Catch
        ' block.
        Loggen.Loggen("Vorprüfungen werden durchgeführt.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage", True, 0)

        Try
            Dim Gutachtenformular As frmParagraph99 = Me
            ' StartePruefungen returns 0 when every check passes; any other value sends the user
            ' to the check results instead of Word.
            Ergebnis = (New cPruefungen).StartePruefungen(Gutachtenformular)
            If Ergebnis = 0 Then

                'Weiter zur Prüfung der Eingaben
                Dim IndexComVorlage As Control() = Gutachtenformular.Controls.Find("comVorlage", True)
                ' Find searches child containers recursively. If no control has this name the
                ' array is empty, this index throws, and the Catch below handles it.
                Dim comVorlage As ComboBox = IndexComVorlage(0)
                ' The selected item must be a ModelsBenutzer.Vorlage. With nothing selected,
                ' reading VorlageDateiname throws and is also caught below.
                Dim Vorlagendateiname As String = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageDateiname

                Dim Word As New cWord
                ' The file name is appended directly with &, so PfadGutachtenvorlagen has to end
                ' with a path separator for the full path to be valid.
                Word.StarteUebertragungNachWord(ProgrammParameter.PfadGutachtenvorlagen & Vorlagendateiname, Gutachtenformular)

            Else
                'Prüfungsfehler sind aufgetreten. Anzeigen
                frmStatus.Visible = False 'Das Balkenmänchen ausblenden
                ' The results form is shown without a modal wait, so the method goes on to
                ' re-enable the main window straight away.
                Loggen.Loggen("Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt.", Nothing, "Fehler", "F", "Befüllung Gutachtenvorlage", False, 0)
                frmPruefungsergebnis.Show()
            End If
        Catch ex As Exception
            ' The message, inner exception and stack trace go to the log and are shown again to
            ' the user in the next line.
            Loggen.Loggen($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "F", Nothing, Nothing, False, 0)

            MsgBox($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", vbExclamation + vbOKOnly, "Fehler")
            frmStatus.Hide()
            'alles aktivieren
            mdiHaupt.Enabled = True
            ' The tail of the method is skipped here, which is why the main window is re-enabled
            ' and the status form hidden inside the Catch.
            Exit Sub
        End Try

        'Alles aktivieren
        mdiHaupt.Enabled = True
        ' Hiding the status form at the end covers both the successful Word transfer and the case
        ' where checks failed.
        frmStatus.Hide()
    End Sub


#End Region

    Private Sub cbxFahrgastBefoerderung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxFahrgastBefoerderung.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtSuchbegriff_TextChanged(sender As Object, e As EventArgs) Handles txtSuchbegriff.TextChanged
        ' The diagnosis list is refilled on every keystroke in the search box, the same way as
        ' when the group changes.
        Dialog.BefuelleChecklistboxDiagnosen(clbDiagnosen)
    End Sub
End Class
