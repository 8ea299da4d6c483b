''' <summary>
''' Fills the dialog's labels when it loads: the hardware ID and program and document versions, then
''' licence data looked up by that hardware ID, then two values read from the application
''' configuration. If any step throws, the exception message is logged and the labels after it stay
''' unfilled, while the dialog still opens. A button copies the shown hardware ID to the clipboard.
''' A Ctrl-click on the logo flips the shared debug flag on cProgrammParameter and adds or removes a
''' marker in the main window's title.
''' </summary>
Public Class frmInfoDialog
    Private Sub frmInfoDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cHardware As New cHardware
        Dim programmparameter As New cProgrammParameter
        Dim lizenz As New cLizenz
        Dim oAntwort As New cRueckmeldung
        Dim config As New cAppConfig
        Dim oLog As New cLoggen
        Dim sDatumLetztmaligOnlineGeprueft As String = ""
        Dim fehler As New cFehler
        Dim sAblageortBenutzerspezifischeDaten As String = ""
        Try
            'JETZT: Lizenzdaten eintragen
            Dim sHardwareID As String = cHardware.ErmittleHardwareId
            lblHardwareId.Text = sHardwareID
            lblProgrammVersion.Text = programmparameter.SoftwareVersion
            lblDokumentenVersion.Text = programmparameter.DokumentenVersion
            oAntwort = lizenz.HoleLizenzDaten(sHardwareID)
            ' Builds a text of the form "von - bis (noch N Tage übrig)" from three reply values.
            lblLizenzGueltigkeit.Text = oAntwort.HoleRueckmeldungsWert("gueltig_von") & " - " & oAntwort.HoleRueckmeldungsWert("gueltig_bis") & " (noch " & oAntwort.HoleRueckmeldungsWert("anzahl_tage_uebrig") & " Tage übrig)"
            lblEmailAdresse.Text = oAntwort.HoleRueckmeldungsWert("email_adresse")
            config.LiesSchluesselWert("DatumLizenzGeprueft", sDatumLetztmaligOnlineGeprueft, fehler)
            ' A nonzero Fehlercode shows "nicht ermittelbar" instead of the value.
            If (fehler.Fehlercode <> 0) Then
                lblDatumLetztmaligOnlineGeprueft.Text = "nicht ermittelbar"
            Else
                lblDatumLetztmaligOnlineGeprueft.Text = sDatumLetztmaligOnlineGeprueft
            End If
            config.LiesSchluesselWert("AblageortBenutzerspezifischeDaten", sAblageortBenutzerspezifischeDaten, fehler)
            If (fehler.Fehlercode <> 0) Then
                lblOrdnerBenutzerspezifischeDaten.Text = "nicht ermittelbar"
            Else
                lblOrdnerBenutzerspezifischeDaten.Text = sAblageortBenutzerspezifischeDaten
            End If


        Catch ex As Exception
            oLog.Loggen(String.Format("frmInfoDialog.frmInfoDialog_Load Fehlermeldung: {0}", ex.Message), Nothing, "Info", Nothing, Nothing, False, 0)
        End Try
    End Sub

    Private Sub btnHardwareIdInZwischenablage_Click(sender As Object, e As EventArgs) Handles btnHardwareIdInZwischenablage.Click
        My.Computer.Clipboard.SetText(lblHardwareId.Text)
    End Sub

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Me.Close()
    End Sub

    Private Sub picLogo_Click(sender As Object, e As EventArgs) Handles picLogo.Click
        Dim parameter As New cProgrammParameter
        ' A plain click without Ctrl does nothing.
        If My.Computer.Keyboard.CtrlKeyDown Then
            If cProgrammParameter.DebugModus Then
                cProgrammParameter.DebugModus = False
                MsgBox("Debug-Modus ausgeschaltet.", MsgBoxStyle.Information, "Debug-Modus")
                ' Removes exactly the suffix the other branch appends, so repeated toggling never
                ' stacks markers in the title.
                mdiHaupt.Text = Replace(mdiHaupt.Text, " - DEBUGMODUS", "")
            Else
                cProgrammParameter.DebugModus = True
                MsgBox("Debug-Modus eingeschaltet.", MsgBoxStyle.Information, "Debug-Modus")
                mdiHaupt.Text &= " - DEBUGMODUS"
            End If
        End If
    End Sub
End Class
