''' <summary>
''' Nicht-modales Statusfenster: cLoggen schreibt Meldungen hinein, cUpdater meldet den Download-Fortschritt.
''' </summary>
Public Class frmStatus

    ''' <summary>
    ''' Handler für cUpdater.AktualisiereFortschrittsbalken: 0 bis 100 Prozent, -1 setzt den Balken zurück.
    ''' </summary>
    Public Sub AktualisiereFortschrittsbalken(piWert As Integer)
        If piWert < 0 Then
            pgbFortschritt.Value = 0
            pgbFortschritt.Visible = False
        Else
            pgbFortschritt.Visible = True
            pgbFortschritt.Value = Math.Min(piWert, 100)
        End If
    End Sub

End Class
