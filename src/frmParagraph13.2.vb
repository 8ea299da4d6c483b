' Event handlers for a form that pass each input control to the shared routine
' Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke once its value is settled. Text
' boxes report on Leave, combo boxes on SelectedIndexChanged and check boxes on CheckedChanged.
' Some handlers first derive a dependent field and then report that field as well: the normalized
' dates and the age computed from them, the BMI from weight and height, and the question text from
' the chosen commissioning party. Load fills the fields through
' cTools.FormularfelderEinlesenUndSetzenAusDB and enables the save menu item on mdiHaupt. The
' confirmed close handler disables that item again.
Partial Public Class frmParagraph13
    Inherits System.Windows.Forms.Form

    '*****Menü definieren*****

    Private Sub tabcHaupt_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles tabcHaupt.DrawItem

        Dim _cTools As New cTools

        ' Owner-draw of the tab headers is handed to cTools. The raising tab control is passed
        ' both as first and third argument, with the draw arguments between them. A new cTools
        ' instance is built on every draw call.
        _cTools.MaleTabControl(sender, e, sender)

    End Sub


    '*****Menü Klientendaten*****

    Private Sub tabp_klientendaten_Click(sender As Object, e As EventArgs) Handles tabp_klientendaten.Click


    End Sub

    Private Sub tabp_klientendaten_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles tabp_klientendaten.Paint

        ' Index 1 is the second tab page. Reordering the pages moves the separator line onto a
        ' different page.
        Dim tabPageKlientendaten As TabPage = tabcHaupt.TabPages(1)

        ' The X position is halfway between the right edge of txtStrasse and the left edge of the
        ' class list. For example, 300 + (500 - 300) / 2 gives 400. Convert.ToInt16 rounds a half
        ' to even, so a gap of 201 gives 100 rather than 101. Positions above 32767 overflow.
        Dim lngMitteX As Integer = txtStrasse.Right + Convert.ToInt16((clbFahrerlaubnisKlassen.Left - txtStrasse.Right) / 2)

        ' Drawing through CreateGraphics is not kept by the control, so the line is redrawn on
        ' every Paint. Using disposes both the Graphics and the Pen afterwards.
        Using g As Graphics = tabPageKlientendaten.CreateGraphics, p As New Pen(Color.DarkGray, 3)
            ' A 3-pixel vertical separator runs from 10 pixels below the top to 10 pixels above
            ' the bottom of the page.
            g.DrawLine(p, lngMitteX, 10, lngMitteX, tabPageKlientendaten.Height - 10)
        End Using

    End Sub

    Private Sub cbxWeitereUntersuchungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereUntersuchungen.CheckedChanged

        ' The group and each of its child controls are shown or hidden together.
        If cbxWeitereUntersuchungen.Checked = True Then

            grp_weitereuntersuchungen.Visible = True

            ' The loop variable is late-bound Object, so every control placed in this group must
            ' expose Visible. The uncheck branch also needs Checked on each of them.
            For Each weitereuntersuchung In grp_weitereuntersuchungen.Controls

                weitereuntersuchung.Visible = True

            Next

        Else

            grp_weitereuntersuchungen.Visible = False

            For Each weitereuntersuchung In grp_weitereuntersuchungen.Controls

                weitereuntersuchung.Visible = False
                ' Hiding the group also clears each child, so no further examination stays
                ' selected while it is invisible.
                weitereuntersuchung.Checked = False

            Next

        End If

        ' The check box is reported only after its children have been changed.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub comAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comAnrede.SelectedIndexChanged

        ' The label text is derived from the selected salutation item through Tools.MannOderFrau.
        lblGeschlecht.Text = Tools.MannOderFrau(sender.selecteditem)

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        ' A salutation change also re-reports comInhaberBewerber, so that combo box's value is
        ' passed again even though it did not change itself.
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

    '*****Menü Vorgeschichte/Testergebnisse*****

    Private Sub comKooperation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comKooperation.SelectedIndexChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    ''' <summary>
    ''' Each test check box on this tab reports only its own state. Unlike cbxWeitereUntersuchungen,
    ''' none of them shows or hides other controls.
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

    Private Sub cbxWeitereBefunde_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereBefunde.CheckedChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub cbxNachforderungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachforderungen.CheckedChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub cbxNachforderungsverzicht_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachforderungsverzicht.CheckedChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub cbxNachbegutachtung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachbegutachtung.CheckedChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    '*****Menü Erstbegutachtung Klasse 2 oder Klasse 3*****

    Private Sub txtKlientenNummer_Leave(sender As Object, e As EventArgs) Handles txtKlientenNummer.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    ''' <summary>
    ''' Bei erfolgter Eingabeumwandlung und aktualisierten Formularfeldfelderwert Inhalt in Datenbank speichern
    ''' </summary>
    Private Sub txtDatumAerztlicheBegutachtung_Leave(sender As Object, e As EventArgs) Handles txtDatumAerztlicheBegutachtung.Leave

        ' The typed text is replaced by its Tools.AlsDatum form before reporting, so the shared
        ' routine receives the converted date.
        sender.text = Tools.AlsDatum(sender.text)

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

        ' The age is computed only when the birth date is also filled, since it needs both dates.
        ' The same check appears mirrored in the birth date handler.
        If txtGeburtsdatum.Text <> "" Then

            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)

        End If

    End Sub

    ''' <summary>
    ''' Bei erfolgter Eingabeumwandlung und aktualisierten Formularfeldfelderwert Inhalt in Datenbank speichern
    ''' </summary>
    Private Sub txtGeburtsdatum_Leave(sender As Object, e As EventArgs) Handles txtGeburtsdatum.Leave

        ' The same normalize, report and compute-age order is used as for the examination date,
        ' with the roles of the two dates swapped.
        sender.text = Tools.AlsDatum(sender.text)

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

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

        ' An empty value is not reported, so clearing this field does not pass the empty text on.
        If txtFahrerlaubnisSeit.Text <> "" Then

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

        ' The BMI is recomputed from both fields after either of them is left. It is then reported
        ' through Dialog.SetzeAktuellenDialoginhalt, because a programmatic text change raises no
        ' Leave for txtBMI.
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)

        Dialog.SetzeAktuellenDialoginhalt(txtBMI)

    End Sub

    Private Sub txtKlientenGroesse_Leave(sender As Object, e As EventArgs) Handles txtKlientenGroesse.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

        ' This mirrors the weight handler, so the BMI follows whichever of the two values changed
        ' last.
        txtBMI.Text = Tools.BerechneBMI(txtKlientenGewicht.Text, txtKlientenGroesse.Text)

        Dialog.SetzeAktuellenDialoginhalt(txtBMI)

    End Sub

    Private Sub txtKlientenPuls_Leave(sender As Object, e As EventArgs) Handles txtKlientenPuls.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    ''' <summary>
    ''' TextChanged also fires when the age is written by the date handlers. The computed age is
    ''' therefore reported without the field ever receiving focus, in addition to the Leave handler
    ''' above.
    ''' </summary>
    Private Sub txtKlientenAlter_TextChanged(sender As Object, e As EventArgs) Handles txtKlientenAlter.TextChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)


    End Sub

    ''' <summary>
    ''' The class list is reported on MouseUp and on KeyUp, which occur after the check state has
    ''' toggled. A fresh cFahrerlaubnisKlassen is created per event, so no state is kept between
    ''' calls here.
    ''' </summary>
    Private Sub clbFahrerlaubnisKlassen_MouseUp(sender As Object, e As MouseEventArgs) Handles clbFahrerlaubnisKlassen.MouseUp

        Dim FahrerlaubnisKlassenObjekt As New cFahrerlaubnisKlassen

        FahrerlaubnisKlassenObjekt.AktualisiereAktuellerDialogInhalt(sender)

    End Sub

    Private Sub clbFahrerlaubnisKlassen_KeyUp(sender As Object, e As KeyEventArgs) Handles clbFahrerlaubnisKlassen.KeyUp

        Dim FahrerlaubnisKlassenObjekt As New cFahrerlaubnisKlassen

        FahrerlaubnisKlassenObjekt.AktualisiereAktuellerDialogInhalt(sender)

    End Sub

    Private Sub txtFahrerlaubnisKlassenSonstige_Leave(sender As Object, e As EventArgs) Handles txtFahrerlaubnisKlassenSonstige.Leave

        ' The free text is reported first, then the checked list is passed on again, so the list's
        ' entry is refreshed whenever the other-classes text changes.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

        Dim FahrerlaubnisKlassenObjekt As New cFahrerlaubnisKlassen

        FahrerlaubnisKlassenObjekt.AktualisiereAktuellerDialogInhalt(clbFahrerlaubnisKlassen)


    End Sub

    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comBegutachtendeStelle.SelectedIndexChanged

        ' The assessing office is reported through cBegutachtendeStelle rather than the shared
        ' Tools routine.
        Dim BegutachtendeStelle As New cBegutachtendeStelle

        BegutachtendeStelle.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub comGutachtenVeranlasser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenVeranlasser.SelectedIndexChanged

        Dim GutachtenVeranlasserObjekt As New cGutachtenveranlasser

        ' The order matters. The commissioning party is reported first, then the question text
        ' derived from it overwrites whatever was typed in txtGutachterlicheFragestellung.
        GutachtenVeranlasserObjekt.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

        txtGutachterlicheFragestellung.Text = GutachtenVeranlasserObjekt.SetzeGutachterlicheFragestellung(sender)

        ' Assigning Text raises no Leave, so the overwritten question field is reported explicitly
        ' here.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(txtGutachterlicheFragestellung)

    End Sub

    Private Sub txtGutachterlicheFragestellung_Leave(sender As Object, e As EventArgs) Handles txtGutachterlicheFragestellung.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub txtMitgeteilteSachlage_Leave(sender As Object, e As EventArgs) Handles txtMitgeteilteSachlage.Leave

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub cbxDauermedikation_CheckedChanged(sender As Object, e As EventArgs) Handles cbxDauermedikation.CheckedChanged

        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)

    End Sub

    Private Sub frmParagraph13_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim _cTools As New cTools

        ' Fields are read and set for this form with an empty string as the second argument before
        ' the user can edit them.
        _cTools.FormularfelderEinlesenUndSetzenAusDB(Me, "")

        ' Saving becomes available only once the form has loaded. mdiHaupt is reached through its
        ' default instance.
        mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = True

    End Sub

    Private Sub btnFensterSchliessen_Click(sender As Object, e As EventArgs)

        Dim result As MsgBoxResult = MsgBox("Wollen Sie das aktuelle Fenster wirklich schließen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Fenster schließen?")

        ' Only Yes closes the form and disables saving. No leaves both the form and the menu item
        ' unchanged.
        If result = MsgBoxResult.Yes Then

            Me.Close()
            mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Despite its name, this handler serves cbxCannabisVerhaltensmodul.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles cbxCannabisVerhaltensmodul.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' Despite its name, this handler serves cbxMalt.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles cbxMalt.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' The urine and hair sample check boxes report separately, so each can be toggled on its own.
    ''' </summary>
    Private Sub cbxUrinprobeAlkohol_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUrinprobeAlkohol.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxHaarprobeAlkohol_CheckedChanged(sender As Object, e As EventArgs) Handles cbxHaarprobeAlkohol.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxEmpfehlungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxEmpfehlungen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    ''' <summary>
    ''' A check box added to the form needs a handler like this one, with a Handles clause, or its
    ''' state is never passed on.
    ''' </summary>
    Private Sub cbxNichtBewerteteDiagnosen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNichtBewerteteDiagnosen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub


End Class
