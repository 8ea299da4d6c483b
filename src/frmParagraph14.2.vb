' Collects the data for an expert report in a form and keeps a shared dialog content in step with
' it: nearly every input control hands itself to
' Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke when its value changes, text boxes
' on Leave and check boxes and combo boxes on their change events. Some handlers first derive
' further values (normalized dates, age, BMI, the question text, licence classes) and then push
' those target controls themselves, because setting Text in code raises no Leave. Load fills the
' fields from the database and enables the save menu item on mdiHaupt. The report button asks
' about saving, disables mdiHaupt, runs the mandatory checks and then either starts the Word
' transfer for the chosen template or shows the check results, re-enabling mdiHaupt on every path
' past the save question.
Partial Public Class frmParagraph14
    Inherits System.Windows.Forms.Form

    Private Sub tabcHaupt_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabcHaupt.DrawItem

        ' The tab headers are owner-drawn; a fresh cTools instance paints each header when
        ' DrawItem fires.
        Dim oTools As New cTools
        oTools.MaleTabControl(sender, e, sender)

    End Sub
    Private Sub tabp_klientendaten_Paint(sender As Object, e As PaintEventArgs) Handles tabp_klientendaten.Paint
        'Linie zeichnen
        Dim tabPageKlientendaten As TabPage
        ' The line is drawn on the tab page at index 1, the second page, using its own Graphics
        ' object rather than e.Graphics.
        tabPageKlientendaten = tabcHaupt.TabPages(1)
        ' The x position lies halfway in the gap between the street box and the licence class
        ' list, e.g. Right 300 and Left 351 give 51 / 2 = 25.5, which CShort rounds to the even
        ' value 26, so x = 326.
        Dim intXKoordinate As Integer = txtStrasse.Right + CShort((clbFahrerlaubnisKlassen.Left - txtStrasse.Right) / 2)
        ' Using disposes both the Graphics object and the pen after each paint, so nothing piles
        ' up across repeated Paint events.
        Using oGrafik As Graphics = tabPageKlientendaten.CreateGraphics(), oStift As New Pen(Color.DarkGray, 3)
            ' The line runs 10 pixels in from the top and bottom edges of the page.
            oGrafik.DrawLine(oStift, intXKoordinate, 10, intXKoordinate, tabPageKlientendaten.Height - 10)
        End Using
    End Sub

    Private Sub comAnrede_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comAnrede.SelectedIndexChanged
        ' The selected item is read late-bound through sender and mapped by Tools.MannOderFrau to
        ' the gender label text.
        lblGeschlecht.Text = Tools.MannOderFrau(sender.selecteditem)

        ' After pushing the salutation, comInhaberBewerber is pushed again so its content is
        ' refreshed whenever the salutation changes.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'Werte aktualisieren 
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(comInhaberBewerber)
    End Sub
    Private Sub comInhaberBewerber_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comInhaberBewerber.SelectedIndexChanged
        ' Like most handlers below, this only passes the changed control to the shared update
        ' routine, which reads the value from the control itself.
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
    Private Sub cbxWeitereBefunde_CheckedChanged(sender As Object, e As EventArgs) Handles cbxWeitereBefunde.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxNachforderungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachforderungen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub cbxNichtBewerteteDiagnosen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNichtBewerteteDiagnosen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    ''' <summary>
    ''' Text boxes push their value on Leave, i.e. once when focus leaves, not on every keystroke.
    ''' </summary>
    Private Sub txtKlientenNummer_Leave(sender As Object, e As EventArgs) Handles txtKlientenNummer.Leave
        'Werte setzen  
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub

    Private Sub txtDatumAerztlicheBegutachtung_Leave(sender As Object, e As EventArgs) Handles txtDatumAerztlicheBegutachtung.Leave
        'Datum anpassen
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'Alter aktualisieren
        If txtGeburtsdatum.Text <> "" Then
            ' Writing txtKlientenAlter.Text raises its TextChanged handler, which pushes the new
            ' age even though the age box never lost focus.
            txtKlientenAlter.Text = Tools.BerechneAlter(txtGeburtsdatum.Text, txtDatumAerztlicheBegutachtung.Text)
        End If
    End Sub
    Private Sub txtGeburtsdatum_Leave(sender As Object, e As EventArgs) Handles txtGeburtsdatum.Leave
        'Datum anpassen
        sender.Text = Tools.AlsDatum(sender.Text)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'Alter aktualisieren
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
    Private Sub cbxNachtraeglicherBefundeingang_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNachtraeglicherBefundeingang.CheckedChanged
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
        'BMI berechnen
        Me.txtBMI.Text = Tools.BerechneBMI(Me.txtKlientenGewicht.Text, Me.txtKlientenGroesse.Text)
        ' txtBMI is set in code and has no Leave event of its own here, so its value is pushed
        ' explicitly, through Dialog.SetzeAktuellenDialoginhalt.
        Dialog.SetzeAktuellenDialoginhalt(Me.txtBMI)
    End Sub

    Private Sub txtKlientenGroesse_Leave(sender As Object, e As EventArgs) Handles txtKlientenGroesse.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'BMI berechnen
        Me.txtBMI.Text = Tools.BerechneBMI(Me.txtKlientenGewicht.Text, Me.txtKlientenGroesse.Text)
        Dialog.SetzeAktuellenDialoginhalt(Me.txtBMI)
    End Sub
    Private Sub txtKlientenPuls_Leave(sender As Object, e As EventArgs) Handles txtKlientenPuls.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    ''' <summary>
    ''' TextChanged also fires for assignments made in code, which is how the computed age reaches
    ''' the dialog content.
    ''' </summary>
    Private Sub txtKlientenAlter_TextChanged(sender As Object, e As EventArgs) Handles txtKlientenAlter.TextChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub clbFahrerlaubnisKlassen_MouseUp(sender As Object, e As MouseEventArgs) Handles clbFahrerlaubnisKlassen.MouseUp
        ' Reacting to mouse and key release covers both ways of toggling an entry in the checked
        ' list; a new cFahrerlaubnisKlassen reads the list passed as sender.
        Dim oFahrerlaubnisklassen As New cFahrerlaubnisKlassen
        oFahrerlaubnisklassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub
    Private Sub clbFahrerlaubnisKlassen_KeyUp(sender As Object, e As KeyEventArgs) Handles clbFahrerlaubnisKlassen.KeyUp
        Dim oFahrerlaubnisklassen As New cFahrerlaubnisKlassen
        oFahrerlaubnisklassen.AktualisiereAktuellerDialogInhalt(sender)
    End Sub
    Private Sub txtFahrerlaubnisKlassenSonstige_Leave(sender As Object, e As EventArgs) Handles txtFahrerlaubnisKlassenSonstige.Leave
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'Aktualisierung der Fahrerlaubnisklassen um die sonstigen
        Dim oFahrerlaubnisklassen As New cFahrerlaubnisKlassen
        ' The list box is pushed again after the free-text classes so that its dialog content
        ' takes the other classes into account.
        oFahrerlaubnisklassen.AktualisiereAktuellerDialogInhalt(Me.clbFahrerlaubnisKlassen)
    End Sub
    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comBegutachtendeStelle.SelectedIndexChanged
        Dim oBegutachtendeStelle As New cBegutachtendeStelle
        ' The assessing body goes through cBegutachtendeStelle's update routine instead of the
        ' Tools one.
        oBegutachtendeStelle.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub comGutachtenVeranlasser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenVeranlasser.SelectedIndexChanged
        Dim oGutachtenveranlasser As New cGutachtenveranlasser
        oGutachtenveranlasser.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
        'Gutachterliche Fragestellung setzen
        Me.txtGutachterlicheFragestellung.Text = oGutachtenveranlasser.SetzeGutachterlicheFragestellung(sender)
        ' The question box was set in code, so its Leave handler does not run and it is pushed
        ' here directly.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Me.txtGutachterlicheFragestellung)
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
    Private Sub frmParagraph14_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Decl
        Dim oTools As New cTools

        'Formularfelder einlesen, setzen
        oTools.FormularfelderEinlesenUndSetzenAusDB(Me, "")

        ''Funktionsschaltflächen
        'Gutachten Speichern automatisch enabled
        mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = True

        ' The status window shown while loading is hidden once the fields are filled.
        frmStatus.Hide()

    End Sub
    Private Sub cbxAngeblicheAbstinenz_CheckedChanged(sender As Object, e As EventArgs)
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxCannabis_CheckedChanged(sender As Object, e As EventArgs) Handles cbxCannabis.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxNeuePsychoaktiveSubstanzen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNeuePsychoaktiveSubstanzen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxSonstigePsychoaktiveStoffe_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSonstigePsychoaktiveStoffe.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxUrinprobe_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUrinprobe.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxHaarprobe_CheckedChanged(sender As Object, e As EventArgs) Handles cbxHaarprobe.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxSpeziallabor_CheckedChanged(sender As Object, e As EventArgs) Handles cbxSpeziallabor.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub cbxEmpfehlungen_CheckedChanged(sender As Object, e As EventArgs) Handles cbxEmpfehlungen.CheckedChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub comKonsumart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comKonsumart.SelectedIndexChanged
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
    Private Sub btnFensterSchliessen_Click(sender As Object, e As EventArgs)
        Dim msgAnswer As MsgBoxResult

        ' The button flags add up to 36 (question icon 32 plus Yes/No 4), so only Yes closes the
        ' window.
        msgAnswer = MsgBox("Wollen Sie das aktuelle Fenster wirklich schließen?", vbQuestion + vbYesNo, "Fenster schließen?")
        If msgAnswer = MsgBoxResult.Yes Then

            Me.Close()

            'Funktionsschaltflächen berichtigen
            mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub btnGutachtenErstellen_Click(sender As Object, e As EventArgs) Handles btnGutachtenErstellen.Click
        Dim oLoggen As New cLoggen
        Dim oProgrammParameter As New cProgrammParameter
        Dim intPruefungsergebnis As Integer = 0
        Dim oFehler As New cFehler
        Dim oTools As New cTools
        Dim msgAnswer As MsgBoxResult

        'Speichern
        msgAnswer = MsgBox("Sollen die Dailogeingaben vor dem Ausfüllen der Gutachtenvolage gespeichert werden?", vbQuestion + vbOKCancel + vbAbortRetryIgnore, "Speichern?")
        If msgAnswer = MsgBoxResult.Yes Then
            'Speichern
            oTools.SpeichereDialogDaten(Me, oFehler)
            ' Fehlercode 0 means the save succeeded; any other code shows Fehlermeldung, and the
            ' report is still filled in either case.
            If oFehler.Fehlercode = 0 Then
                MsgBox("Das Speichern der Dialogdaten war erfolgreich.", vbInformation, "Speichern")
            Else
                MsgBox($"{oFehler.Fehlermeldung}.", vbExclamation, "Fehler")
            End If
        ElseIf msgAnswer = MsgBoxResult.No Then
            'nur ausfüllen
            MsgBox("Die Dialogdaten werden nicht gespeichert.", vbInformation, "Speichern")
        Else
            'Alles Abbruch
            MsgBox("Das Speichern der Dialogdaten und das Ausfüllen der Gutachtenvorlage werden abgebrochen.", vbInformation, "Speichern")
            ' Leaving here happens before mdiHaupt is disabled, so no state needs restoring.
            Exit Sub
        End If

        'Hauptfenster disablen
        mdiHaupt.Enabled = False

        'Fortschritt melden
        oLoggen.Loggen("Vorprüfungen werden durchgeführt.", Nothing, "Info", "F", "Befüllung Gutachtenvorlage", True, 0)

        ' The Try covers the checks and the Word transfer, so any exception from either ends in
        ' the Catch block, which restores the windows itself.
        Try
            'Vor dem Ausfüllen alle Pflichtfelder prüfen 
            ' - Datum Gutachtenerstellung 
            ' - Geburtsdatum 
            ' - Geschlecht 
            ' - Fahrerlaubnis   
            ' - Gutachterliche fragestellung
            ' - Begutachtende Stelle 
            ' - Gutachtenerstellung laut Gutachtenveranlasser    
            intPruefungsergebnis = New cPruefungen().StartePruefungen(Me)

            'Ausfüllung der ausgewählten Gutachtenvorlage starten
            If intPruefungsergebnis = 0 Then

                'Ausgewähltes Vorlagedokument als Word öffnen

                '1. Vorlagedateinamen ermitteln
                'comVorlage -> Steuerelement aus der Form holen
                Dim drpGutachtenvorlagen() As Control = Me.Controls.Find("comVorlage", True)
                Dim comGutachtenvorlage As ComboBox = CType(drpGutachtenvorlagen(0), System.Windows.Forms.ComboBox)

                ' With no template selected the cast yields Nothing and reading VorlageDateiname
                ' throws, which also ends in the Catch block.
                Dim strVorlageDateiname As String = CType(comGutachtenvorlage.SelectedItem, ValdaRex_statisch.ModelsBenutzer.Vorlage).VorlageDateiname

                '2. Word-Dokument mit dem Namen öffnen    
                Dim oWord As New cWord
                ' The folder path and the file name are joined without a separator, so
                ' PfadGutachtenvorlagen must already end with one.
                oWord.StarteUebertragungNachWord(oProgrammParameter.PfadGutachtenvorlagen & strVorlageDateiname, Me)


            Else
                'Fehlermeldungen in Erfahrung bringen
                frmStatus.Visible = False
                ' This log call passes False where the progress message above passed True.
                oLoggen.Loggen("Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt.", Nothing, "Fehler", "F", "Befüllung Gutachtenvorlage", False, 0)
                ' The result window opens without blocking, so execution continues and re-enables
                ' mdiHaupt below.
                frmPruefungsergebnis.Show()
            End If

        Catch ex As Exception
            ' The full exception text, including the stack trace, is both logged and shown to the
            ' user.
            oLoggen.Loggen($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", Nothing, "F", Nothing, Nothing, False, 0)

            MsgBox($"Beim Erstellen des Gutachtens trat ein Fehler auf. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}", vbExclamation, "Fehler")

            'Fortschrittfenster hide
            frmStatus.Hide()

            'Hauptfenster enablen
            mdiHaupt.Enabled = True

            ' Leaving here skips the final lines, which is why the Catch block hides the status
            ' window and re-enables mdiHaupt itself.
            Exit Sub

        End Try
        'Hauptfenster enablen
        mdiHaupt.Enabled = True

        ' The status window is hidden on both the success path and the failed-checks path.
        frmStatus.Hide()

    End Sub


    Private Sub cbxFahrgastBefoerderung_CheckedChanged(sender As Object, e As EventArgs) Handles cbxFahrgastBefoerderung.CheckedChanged
        ' Check boxes push on CheckedChanged, so every toggle reaches the dialog content at once.
        Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(sender)
    End Sub
End Class
