' Event handlers of a WinForms dialog that pass each input on to
' Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke as the user works. Combo boxes and
' check boxes call it on every change, and text boxes call it only when focus leaves them. A few
' handlers do more before that call: one check box shows or hides a whole group and clears its
' children, the salutation combo sets a label and also refreshes comInhaberBewerber, and the two
' date fields normalise their text and recompute the age field. The tab strip is drawn by
' cTools.MaleTabControl. Each control calls the shared update from its own handler, so a new input
' control needs a handler wired the same way or its value never reaches the update.
Partial Public Class frmParagraph11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DrawItem is raised only when the tab control's DrawMode is owner-draw. Each time it fires, a
    ''' new cTools instance is created and all of the drawing, with the event args carrying bounds
    ''' and index, is handed to MaleTabControl.
    ''' </summary>
    Private Sub tabcHaupt_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabcHaupt.DrawItem
        Dim mytools As New cTools
        mytools.MaleTabControl(sender, e, CType(sender, TabControl))
    End Sub

    Private Sub cbxWeitereUntersuchungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereUntersuchungen.CheckedChanged
        ' Visibility of the group and of each child is set in both branches, so the children
        ' follow the parent box even if one of them was shown or hidden on its own before.
        If cbxWeitereUntersuchungen.Checked = True Then
            grp_weitereuntersuchungen.Visible = True
            For Each ctl In grp_weitereuntersuchungen.Controls
                CType(ctl, Control).Visible = True
            Next
        Else
            grp_weitereuntersuchungen.Visible = False
            ' Every child of the group is cast to CheckBox here, so only check boxes may be placed
            ' in it. Any other control type would throw InvalidCastException when the box is
            ' unchecked.
            For Each ctl In grp_weitereuntersuchungen.Controls
                CType(ctl, Control).Visible = False
                ' Clearing Checked raises the child's own CheckedChanged whenever its state
                ' actually changes, so any handler attached to it runs inside this loop, before
                ' the parent's update below. Unchecking the parent therefore leaves no hidden
                ' selection behind.
                CType(ctl, CheckBox).Checked = False
            Next
        End If
        ' Called last so the update sees the group's final visibility and the already cleared
        ' children.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub comAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comAnrede.SelectedIndexChanged
        ' sender.selecteditem is resolved late-bound at run time, which needs Option Strict off.
        ' The label shows whatever MannOderFrau returns for the selected salutation.
        lblGeschlecht.Text = Tools.MannOderFrau(sender.selecteditem)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' comInhaberBewerber is refreshed as well, after the salutation itself. Its content is
        ' therefore recomputed whenever the salutation changes, not only when its own selection
        ' changes.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(comInhaberBewerber)
    End Sub

    Private Sub comInhaberBewerber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comInhaberBewerber.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' Combo boxes pass their value on at every SelectedIndexChanged, which also fires when the
    ''' selection is changed from code.
    ''' </summary>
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

    ''' <summary>
    ''' Check boxes pass their state on at each CheckedChanged, which fires both for clicks and when
    ''' Checked is set from code.
    ''' </summary>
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
    ''' Text boxes pass their value on at Leave rather than at each keystroke. The update therefore
    ''' runs once per visit to the field, when focus moves away.
    ''' </summary>
    Private Sub txtKlientenNummer_Leave(sender As Object, e As EventArgs) Handles txtKlientenNummer.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtDatumAerztlicheBegutachtung_Leave(sender As Object, e As EventArgs) Handles txtDatumAerztlicheBegutachtung.Leave
        ' The text is normalised by AlsDatum before the update, so the update and the age
        ' calculation both see the normalised form rather than the raw input.
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' The age is recomputed only once the birth date field holds text. BerechneAlter takes the
        ' birth date first and the assessment date second, both here and in the mirrored handler
        ' below.
        If txtGeburtsdatum.Text <> "" Then
            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)
        End If
    End Sub

    Private Sub txtGeburtsdatum_Leave(sender As Object, e As EventArgs) Handles txtGeburtsdatum.Leave
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' This mirrors the assessment-date handler: leaving either date field recomputes the age
        ' as soon as the other field is filled, so the two dates can be entered in either order.
        If txtDatumAerztlicheBegutachtung.Text <> "" Then
            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)
        End If
    End Sub

    Private Sub txtNachname_Leave(sender As Object, e As EventArgs) Handles txtNachname.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtOrt_Leave(sender As Object, e As EventArgs) Handles txtOrt.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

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
        ' Unlike the other text boxes, an empty field here skips the update. Clearing it does not
        ' pass on an empty value, and whatever was last passed on for it stays in place.
        If txtFahrerlaubnisSeit.Text <> "" Then Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtKilometerLeistungFrueher_Leave(sender As Object, e As EventArgs) Handles txtKilometerLeistungFrueher.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtKilometerLeistungJetzt_Leave(sender As Object, e As EventArgs) Handles txtKilometerLeistungJetzt.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' Each check box is wired to its own handler rather than to one shared handler, so adding a
    ''' box to the dialog means adding a handler like these.
    ''' </summary>
    Private Sub cbxNachtraeglicherBefundeingang_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachtraeglicherBefundeingang.CheckedChanged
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

End Class
