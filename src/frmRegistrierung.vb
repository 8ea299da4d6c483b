Public Class frmRegistrierung
    ''' <summary>
    ''' Ladevorgang des Registrierungsformulars
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Ermittelt die Hardware-ID des Arbeitsplatzes</remarks>
    Private Sub frmRegistrierung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim clsHardware As New cHardware
        Dim StrHardwareId As String

        StrHardwareId = clsHardware.ErmittleHardwareId
        lblHardwareId.Text = StrHardwareId
        ' Registering stays disabled until TextChanged finds a syntactically valid address.
        btnRegistrieren.Enabled = False
    End Sub

    ''' <summary>
    ''' Wenn der Benutzer Änderungen am Feld E-Mail-Adresse vornimmt:
    ''' Prüfen, ob die E-Mailadresse gültig ist
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtEmailAdresse_TextChanged(sender As Object, e As EventArgs) Handles txtEmailAdresse.TextChanged
        btnRegistrieren.Enabled = CheckeEmailAdresse(txtEmailAdresse.Text)
    End Sub

    ''' <summary>
    ''' Prüfen, ob die E-Mailadresse gültig ist
    ''' </summary>
    ''' <param name="PiEmailAdresse">E-Mailadresse zur Prüfung</param>
    ''' <returns>True, falls Adresse gültig, False, falls ungültig</returns>
    ''' <remarks>Prüft lediglich die Syntax der E-Mailadresse, indem geprüft wird, ob bestimmte Elemente vorhanden sind</remarks>
    Private Function CheckeEmailAdresse(PiEmailAdresse As String) As Boolean
        ' An empty text fails here, and so does Nothing, since Len returns 0 for it.
        If Len(PiEmailAdresse) = 0 Then Return False
        If InStr(PiEmailAdresse, "@") = 0 Then Return False
        Dim IntPos1 As Integer = InStr(PiEmailAdresse, "@")
        If InStr(Microsoft.VisualBasic.Right(PiEmailAdresse, Len(PiEmailAdresse) - IntPos1), ".") = 0 Then Return False
        ' Or evaluates both sides, which is safe because the text is at least one character long
        ' at this point.
        If Microsoft.VisualBasic.Left(PiEmailAdresse, 1) = "." Or Microsoft.VisualBasic.Right(PiEmailAdresse, 1) = "." Then Return False

        Dim StrZeichen As Char

        For Each StrZeichen In PiEmailAdresse
            ' Any character whose Asc code is above 127 rejects the address.
            If Asc(StrZeichen) > 127 Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Klick auf Schaltfläche Registrieren:
    ''' Setzen des DialogResults auf OK
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnRegistrieren_Click(sender As Object, e As EventArgs) Handles btnRegistrieren.Click
        ' Setting DialogResult closes the modal dialog, and the caller receives OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Klick auf Schaltfläche Registrierungsvorgang abbrechen:
    ''' Abfrage, ob Vorgang wirklich abgebrochen werden soll
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Setzt DialogResult auf Abbruch, falls Benutzer JA wählt</remarks>
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        Dim PiAntwort As MsgBoxResult
        PiAntwort = MsgBox("Wollen Sie den Registrierungsdialog wirklich verlassen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Registrierungsdialog verlassen?")
        ' If the user answers No, DialogResult stays unset and the dialog remains open.
        If PiAntwort = MsgBoxResult.Yes Then Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
