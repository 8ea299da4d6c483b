' Partial form class whose handlers pass nearly every user edit (a combo box selection, a checkbox
' toggle, or leaving a text box) to Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke
' along with the control that changed. The form itself holds no state for this; it only reacts to
' control events. Two drawing handlers paint the tab headers through cTools and draw a vertical
' divider on the client data tab. The two date boxes are reformatted with Tools.AlsDatum when
' focus leaves them, and the age box is recalculated once both are filled, in either entry order.
' Toggling the further-examinations checkbox shows or hides that group.
Partial Public Class frmParagraph99
    Inherits System.Windows.Forms.Form

    Private Sub tabcHaupt_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabcHaupt.DrawItem
        Dim myTools As New cTools()
        ' The sender is passed twice, once as the event source and once as the tab control to
        ' paint, so the helper draws whichever tab control raised DrawItem.
        myTools.MaleTabControl(sender, e, sender)
    End Sub

    Private Sub tabp_klientendaten_Paint(sender As Object, e As PaintEventArgs) Handles tabp_klientendaten.Paint
        ' Index 1 is the second tab, so this depends on the tab order; moving the client data page
        ' would make the divider appear on a different page.
        Dim myTabPage As TabPage = tabcHaupt.TabPages(1)
        ' Places the divider halfway across the gap between the street box and the licence class
        ' list, e.g. Right 300 and Left 340 give 300 + 20 = 320; Convert.ToInt16 rounds a .5 half
        ' to even, so a 41-pixel gap adds 20.
        Dim vertikaleLinie As Integer = txtStrasse.Right + Convert.ToInt16((clbFahrerlaubnisKlassen.Left - txtStrasse.Right) / 2)

        ' Using disposes both the Graphics and the 3-pixel pen after each paint, because a new
        ' pair is created on every Paint event.
        Using myGrafik As Graphics = myTabPage.CreateGraphics(), myStift As New Pen(Color.DarkGray, 3)
            ' Leaves a 10-pixel margin at the top and bottom of the page.
            myGrafik.DrawLine(myStift, vertikaleLinie, 10, vertikaleLinie, myTabPage.Height - 10)
        End Using

    End Sub

    Private Sub cbxWeitereUntersuchungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereUntersuchungen.CheckedChanged
        If cbxWeitereUntersuchungen.Checked Then
            grp_weitereuntersuchungen.Visible = True
            ' ctrl is late bound, so every child control of the group is touched whatever its
            ' type.
            For Each ctrl In grp_weitereuntersuchungen.Controls
                ctrl.Visible = True
            Next
        Else
            grp_weitereuntersuchungen.Visible = False
            For Each ctrl In grp_weitereuntersuchungen.Controls
                ctrl.Visible = False
                ' Hiding the group also unchecks its children, so hidden options are not left
                ' selected; every child must expose a Checked property for this late-bound call to
                ' succeed.
                ctrl.Checked = False
            Next
        End If

        ' Runs after the visibility changes in both branches, so the update sees the group's final
        ' state.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub comAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comAnrede.SelectedIndexChanged
        ' The gender label is derived from the selected salutation item through
        ' Tools.MannOderFrau.
        lblGeschlecht.Text = Tools.MannOderFrau(sender.selecteditem)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' comInhaberBewerber is updated again after a salutation change, even though its own
        ' selection has not changed.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(comInhaberBewerber)
    End Sub
    Private Sub comInhaberBewerber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comInhaberBewerber.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comAllgemeinzustand_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comAllgemeinzustand.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comErnaehrungszustand_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comErnaehrungszustand.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comRegelmaessigkeitPuls_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comRegelmaessigkeitPuls.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comKooperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comKooperation.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxLeistungstest_CheckedChanged(sender As Object, e As EventArgs) Handles cbxLeistungstest.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxEpworth_CheckedChanged(sender As Object, e As EventArgs) Handles cbxEpworth.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxPhq9_CheckedChanged(sender As Object, e As EventArgs) Handles cbxPhq9.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxMmst_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMmst.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxLabor_CheckedChanged(sender As Object, e As EventArgs) Handles cbxLabor.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxWeitereBefunde_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereBefunde.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNachforderungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachforderungen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNachforderungsverzicht_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachforderungsverzicht.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNegativerLeistungstest_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNegativerLeistungstest.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxBehandlergutachten_CheckedChanged(sender As Object, e As EventArgs) Handles cbxBehandlergutachten.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub


    Private Sub cbxAlltaeglicheAktivitaeten_CheckedChanged(sender As Object, e As EventArgs) Handles cbxAlltaeglicheAktivitaeten.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxKumulation_CheckedChanged(sender As Object, e As EventArgs) Handles cbxKumulation.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxKompensation_CheckedChanged(sender As Object, e As EventArgs) Handles cbxKompensation.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNichtBewerteteDiagnosen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNichtBewerteteDiagnosen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNachbegutachtung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachbegutachtung.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' Text boxes update on Leave rather than on each keystroke, so the update runs once per edit.
    ''' </summary>
    Private Sub txtKlientenNummer_Leave(sender As Object, e As EventArgs) Handles txtKlientenNummer.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtDatumAerztlicheBegutachtung_Leave(sender As Object, e As EventArgs) Handles txtDatumAerztlicheBegutachtung.Leave
        ' The date is normalised before the update call, so the update receives the formatted
        ' text.
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' Only checks for a non-empty value, not for a valid date; the age is computed as soon as
        ' the other date is present.
        If txtGeburtsdatum.Text <> "" Then
            ' The birth date is passed first and the examination date second.
            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)
        End If
    End Sub

    Private Sub txtGeburtsdatum_Leave(sender As Object, e As EventArgs) Handles txtGeburtsdatum.Leave
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' Mirrors the examination date handler, so the age is filled in whichever date is entered
        ' last.
        If txtDatumAerztlicheBegutachtung.Text <> "" Then
            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)
        End If

    End Sub
    ''' <summary>
    ''' Like the other text fields, the surname is updated only when focus leaves the box.
    ''' </summary>
    Private Sub txtNachname_Leave(sender As Object, e As EventArgs) Handles txtNachname.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtOrt_Leave(sender As Object, e As EventArgs) Handles txtOrt.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

End Class
