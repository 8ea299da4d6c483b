''' <summary>
''' Settings dialog that stores the state of each CheckBox inside grpBeimStart under an app config
''' key named after that checkbox. On load, each box's key is read and turned into its Checked
''' state. OK writes every box's state back, reports a failure, and closes the form. Cancel closes
''' without writing. Because the control Name is the key, renaming a checkbox changes which setting
''' it uses.
''' </summary>
Public Class frmProgrammEinstellungen
    'Dieser Dialog ist nicht mal modal.
    'Der OK-Button schließt den Dialog und übernimmt die Werte
    'Der Abbrechen-Button schließt den Dialoge und verwirft die Änderungen.

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim lofehler As New cFehler
        ' The result is set to OK before saving, so a failed save still closes the dialog with OK.
        Me.DialogResult = DialogResult.OK
        Call AenderungenSpeichern(lofehler)
        ' A nonzero code reports only the last key that failed to save, since AenderungenSpeichern
        ' overwrites poFehler on each failure.
        If lofehler.Fehlercode <> 0 Then
            MsgBox($"Beim Speichern der Änderungen trat ein Fehler auf. Fehlercode={lofehler.Fehlercode}, Fehlermeldung={lofehler.Fehlermeldung}")
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmProgrammEinstellungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim loAppConfig As New cAppConfig
        Dim loFehler As New cFehler
        Dim lcWert As String = ""
        Dim loLogger As New cLoggen

        Try
            For Each ChildControl In grpBeimStart.Controls
                ' The exact type check skips controls derived from CheckBox and controls nested
                ' deeper than grpBeimStart.
                If ChildControl.GetType = GetType(CheckBox) Then
                    With CType(ChildControl, CheckBox)
                        loAppConfig.LiesSchluesselWert(.Name, lcWert, loFehler)
                        ' On a failed read the box keeps its designer default.
                        If loFehler.Fehlercode <> 0 Then
                            loLogger.Loggen($"Beim Lesen des Schlüsselwertes {.Name} aus app.config trat ein Fehler auf. Fehlercode={loFehler.Fehlercode}, Fehlermeldung={loFehler.Fehlermeldung}", Nothing, "Info", Nothing, Nothing, False, 0)
                        Else
                            Try
                                ' CBool parses the "True"/"False" written by AenderungenSpeichern;
                                ' any other text throws, is logged, and leaves the box unchanged.
                                .Checked = CBool(lcWert)
                            Catch ex As Exception
                                loLogger.Loggen($"Beim Setzen des Wertes der Checkbox {.Name} trat ein Fehler auf. Message={ex.Message}, Stacktrace={ex.StackTrace}", Nothing, "Info", Nothing, Nothing, False, 0)
                            End Try
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
            'Wenn die Controls nicht ermittelt werden könnten, hat der Dialog ein echtes Problem
        End Try
    End Sub

    Private Sub AenderungenSpeichern(ByRef poFehler As cFehler)
        Dim loAppConfig As New cAppConfig
        Dim loFehler As New cFehler
        Dim lcWert As String = ""
        Dim loLogger As New cLoggen
        Dim lVerwendeDiagnoseNeu As Boolean = False

        Try
            For Each ChildControl In grpBeimStart.Controls
                If ChildControl.GetType = GetType(CheckBox) Then
                    With CType(ChildControl, CheckBox)
                        ' CStr of a Boolean yields "True" or "False", the form that Load parses
                        ' back.
                        loAppConfig.SetzeSchluesselWert(.Name, CStr(.Checked), loFehler)
                        If loFehler.Fehlercode <> 0 Then
                            loLogger.Loggen($"Beim Lesen des Schlüsselwertes {.Name} aus app.config trat ein Fehler auf. Fehlercode={loFehler.Fehlercode}, Fehlermeldung={loFehler.Fehlermeldung}", Nothing, "Info", Nothing, Nothing, False, 0)
                            poFehler = loFehler
                            ' A fresh error object makes each key's result be judged on its own,
                            ' so one failure does not mark later keys as failed.
                            loFehler = New cFehler
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
            'Wenn die Controls nicht ermittelt werden könnten, hat der Dialog ein echtes Problem
        End Try
    End Sub

    Private Sub btnGutachterdatendialogOeffnen_Click(sender As Object, e As EventArgs) Handles btnGutachterdatendialogOeffnen.Click
        frmGutachterdaten.ShowDialog()
    End Sub
End Class
