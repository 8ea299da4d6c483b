' Handles two events of a dialog form: one fills a report template, and one updates the current
' dialog content when a checkbox changes. On the report button, the user first chooses whether to
' save the dialog inputs, and Cancel stops everything. The main MDI window is then disabled while
' checks run. The Word transfer starts only when every check passes; otherwise a results form
' opens.
Imports System.Diagnostics.Contracts
Imports System.Net.WebRequestMethods


Partial Public Class frmParagraph13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Startet das Ausfüllen der Gutachtenvorlage.
    ''' </summary>
    Private Sub btnGutachtenErstellen_Click(sender As Object, e As EventArgs) Handles btnGutachtenErstellen.Click

        Dim Log As New cLoggen
        Dim L_Para_P As New cProgrammParameter
        Dim lngPruefungenZurueck As Integer = 0
        Dim F As New cFehler

        Dim Tools As New cTools

        Dim MsgErgebnis As MsgBoxResult

        ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, the Yes/No/Cancel button set, so the
        ' result is Yes, No or Cancel.
        MsgErgebnis = MsgBox(Prompt:="Sollen die Dailogeingaben vor dem Ausfüllen der Gutachtenvolage gespeichert werden?", Buttons:=MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, Title:="Speichern?")

        If MsgErgebnis = MsgBoxResult.Yes Then
            ' Errors are reported through F instead of being thrown; a Fehlercode of 0 means the
            ' save worked.
            Tools.SpeichereDialogDaten(Me, F)
            If F.Fehlercode = 0 Then
                MsgBox(Prompt:="Das Speichern der Dialogdaten war erfolgreich.", Buttons:=MsgBoxStyle.Information, Title:="Speichern")
            Else
                MsgBox(Prompt:=$"{F.Fehlermeldung}.", Buttons:=MsgBoxStyle.Exclamation, Title:="Fehler")
            End If
        ElseIf MsgErgebnis = MsgBoxResult.No Then
            MsgBox(Prompt:="Die Dialogdaten werden nicht gespeichert.", Buttons:=MsgBoxStyle.Information, Title:="Speichern")
        Else
            MsgBox(Prompt:="Das Speichern der Dialogdaten und das Ausfüllen der Gutachtenvorlage werden abgebrochen.", Buttons:=MsgBoxStyle.Information, Title:="Speichern")
            Exit Sub
        End If

        ' Every path after this point re-enables the main window: the normal end, the failed-check
        ' branch and the Catch block.
        mdiHaupt.Enabled = False

        Log.Loggen("Vorprüfungen werden durchgeführt.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage", True, 0)
        Try
            Dim frmDialog As frmParagraph13 = Me
            Dim L_Pruef As New cPruefungen
            ' A return value of 0 means all checks passed; any other value takes the branch that
            ' shows the check results.
            lngPruefungenZurueck = L_Pruef.StartePruefungen(frmDialog)
            If lngPruefungenZurueck = 0 Then
                Dim combs() As Control = frmDialog.Controls.Find(key:="comVorlage", searchAllChildren:=True)
                Dim comb As ComboBox = combs(0)
                ' The file name of the selected template is appended to the configured template
                ' folder.
                Dim strGutachtenVorlageDateiname As String = CType(comb.SelectedItem, ModelsBenutzer.Vorlage).VorlageDateiname

                Dim L_Word As New cWord
                L_Word.StarteUebertragungNachWord(L_Para_P.PfadGutachtenvorlagen + strGutachtenVorlageDateiname, frmDialog)
            Else     ' Fehler bei einer Prüfung.
                ' The status form is hidden so that it does not stay over the check results.
                frmStatus.Visible = False
                Dim strFragetext As String = "Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt."
                Log.Loggen(strFragetext, Nothing, "Fehler", "F", "Befüllung Gutachtenvorlage", False, 0)
                frmPruefungsergebnis.Show()
            End If
        Catch ex As Exception
            Log.Loggen($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "F", Nothing, Nothing, False, 0)
            MsgBox(Prompt:=$"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", MsgBoxStyle.Exclamation, Title:="Fehler")
            frmStatus.Hide()
            mdiHaupt.Enabled = True
            ' Exit Sub skips the closing lines because the window was already re-enabled and the
            ' status form hidden here.
            Exit Sub
        End Try

        mdiHaupt.Enabled = True
        frmStatus.Hide()
    End Sub

    Private Sub cbxFahrgastBefoerderung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxFahrgastBefoerderung.CheckedChanged
        ' The changed checkbox is passed as sender.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

End Class
