Public Class frmSpeicherVerwaltung

#Region "Initialisierung"

    ' Integrieren des Vorlagenmoduls
    Dim MeineVorlage As New cVorlage
    Private Log As New cLoggen

#Region "Generische Listen"

    ''' <summary>
    ''' Durchsucht alle Potentiellen Speicherstände im db
    ''' </summary>
    Private Sub BefuelleComboboxVorlagen()
        ' Hole die gewünschten Vorlagen aus der Datenbank (1:Privat 0:Offizielle) und befülle die ComboBox
        Dim Library As List(Of ModelsBenutzer.Vorlage)
        Library = MeineVorlage.LiesVorlagen(0)

        'Befülle die Combobox
        With comVorlage
            .DataSource = Library
            ' These names must match the properties of ModelsBenutzer.Vorlage, or the binding
            ' cannot resolve them.
            .DisplayMember = "VorlageBezeichnung"
            .ValueMember = "VorlageId"
        End With

        'Setze die Standbard-Eigenschaft
        MeineVorlage.SetzeStatus("initial")
    End Sub

    ''' <summary>
    ''' Zeigt den Dateinamen einer Vorlage an
    ''' </summary>
    ''' <param name="PiAusgewaehlteVorlage">Vorlage die Angezeigt werden soll</param>
    Private Sub AktualisiereTextboxen(PiAusgewaehlteVorlage As ModelsBenutzer.Vorlage)
        ' Aktualisiere die Textboxen mit den Daten des ausgewählten Listenelements
        txtDateiname.Text = PiAusgewaehlteVorlage.VorlageDateiname
    End Sub

#End Region

#End Region

#Region "Event GUI"
    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs) Handles btnBearbeiten.Click
        ' Zeige Details zur Auswahl
        MeineVorlage.SetzeStatus("bearbeiten")
    End Sub
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        ' Abbruch ist gleich wie Bearbeitung abbrechen
        MeineVorlage.SetzeStatus("neue_auswahl")
    End Sub
    ''' <summary>
    ''' Clearing the selection raises SelectedIndexChanged, which ignores index -1, so the text box
    ''' keeps the previous file name.
    ''' </summary>
    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        ' Lösche Listenauswahl
        comVorlage.SelectedIndex = -1

        ' Aktiviere Neuanlage der Vorlage
        MeineVorlage.SetzeStatus("neu")

    End Sub
    Private Sub btnLoeschen_Click(sender As Object, e As EventArgs) Handles btnLoeschen.Click
        ' Ohne Auswahl gibt es nichts zu löschen
        If comVorlage.SelectedIndex = -1 Then
            ' Without a selection there is no question, no deletion and no reload.
            Exit Sub
        End If

        ' Frage ab ob Löschen wirklich gewünscht
        Dim MeineAuswahlDialog As MsgBoxResult
        ' The entry to delete carries only the file name from the text box and the Id of the
        ' current selection.
        Dim PiForm As New ModelsBenutzer.Vorlage With {
            .VorlageDateiname = txtDateiname.Text,
            .VorlageId = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
        }
        ' The entry is deleted before the file, and the file only once the entry is gone. A failure
        ' in either step gives the same error message, and the other step is not undone.
        MeineAuswahlDialog = MsgBox("Soll die Vorlage " & PiForm.VorlageDateiname & " inklusive der verknüpften Datei gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Begutachtende Stelle löschen?")

        ' Falls Ja dann hole Vorlagen-ID, lösche Datei falls vorhanden und rufe Löschvorgang auf
        If MeineAuswahlDialog = MsgBoxResult.Yes Then

            'Löschvorgang auslösen
            Dim Erfolg As Boolean = MeineVorlage.EintragLoeschen(PiForm)

            'Datei suchen und löschen
            Dim ErfolgDatei As Boolean = Erfolg AndAlso MeineVorlage.VorlagenDateiLoeschen(PiForm)

            'Erfolgsmeldung/Fehlermeldung
            If Erfolg And ErfolgDatei = True Then
                MsgBox("Das Löschen war erfolgreich.", vbOKOnly + vbInformation, "Erfolg")

                'Speicherstände neu Laden
                Call BefuelleComboboxVorlagen()
            Else
                MsgBox("Beim Löschen trat ein Fehler auf.", vbOKOnly + vbExclamation, "Fehler")
            End If
        End If

        ' Suche vorhandene Vorlagen aus der db und deren Zugehörigkeit bezüglich der begutachtenden Stelle
        Call BefuelleComboboxVorlagen()

    End Sub
    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click

        ' Eingabewerte in das Format der DB überführen
        Dim PiForm As New ModelsBenutzer.Vorlage With {
            .VorlageDateiname = txtDateiname.Text
        }
        ' With no selection, VorlageId keeps its default, and the check below treats the entry as
        ' new.
        If comVorlage.SelectedIndex <> -1 Then
            PiForm.VorlageId = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
        End If

        'Abbruch falls der Vorlagenname bereits vorhanden ist
        If PiForm.VorlageId = 0 Then
            ' The duplicate name check runs only for new entries, so an existing entry may keep
            ' its own name when saved again.
            If MeineVorlage.VorlageBezeichnungBereitsVorhanden(PiForm.VorlageDateiname) Then
                MsgBox("Es existiert bereits eine Vorlage unter dieser Bezeichnung. Bitte eine andere Bezeichnung wählen.", vbCritical, "Fehler")
                Exit Sub
            End If
        End If

        'Speichere alles
        Dim Erfolg As Boolean = MeineVorlage.EintragSpeichern(PiForm)
        ' The file is copied even when saving the entry failed. Only the combined result of both
        ' steps is reported.
        Dim Erfolg2 As Boolean = MeineVorlage.VorlagenDateiKopieren(txtDateiname.Text)

        'Erfolgsmeldung/Fehlermeldung
        If Erfolg And Erfolg2 = True Then
            MsgBox("Das Speichern der Änderungen war erfolgreich.", vbOKOnly + vbInformation, "Erfolg")

            'Vorlagessuchen und neu anbieten
            Call BefuelleComboboxVorlagen()
        Else
            MsgBox("Beim Speichern der Änderungen trat ein Fehler auf.", vbOKOnly + vbExclamation, "Fehler")
        End If

        ' Suche vorhandene Vorlagen aus der db und deren Zugehörigkeit bezüglich der begutachtenden Stelle
        Call BefuelleComboboxVorlagen()

    End Sub
    Private Sub btnDateiSuchen_Click(sender As Object, e As EventArgs) Handles btnDateiSuchen.Click

        'Trage den Dateinamen ein
        txtDateiname.Text = MeineVorlage.VorlagenDateiSuchen()

    End Sub
    ''' <summary>
    ''' Closing raises FormClosed, which refreshes the main window's template list.
    ''' </summary>
    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click

        'Formular beenden
        Me.Close()

    End Sub
    ''' <summary>
    ''' SelectedItem is read before the index check. With no selection it is Nothing, but it is only
    ''' used inside the check. Setting the DataSource also raises this event.
    ''' </summary>
    Private Sub comVorlage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comVorlage.SelectedIndexChanged

        ' Objekt der gewählten Vorlage (als Vorlage) festhalten
        Dim MeineAusgewaehlteVorlage As ModelsBenutzer.Vorlage = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage)

        'Sicherstellen das etwas ausgewählt ist
        If comVorlage.SelectedIndex <> -1 Then

            ' Wähle die Datei einer Vorlage aus und uhle diese in der Formularansicht bereit.
            AktualisiereTextboxen(MeineAusgewaehlteVorlage)

            'Aktuallisiere Datensatz
            MeineVorlage.SetzeStatus("neue_auswahl")

        End If

    End Sub

#Region "Schließen"
    ''' <summary>
    ''' The main window's list is filled again on close, so additions and deletions made here show
    ''' up there.
    ''' </summary>
    Private Sub frmSpeicherVerwaltung_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        'Speicherstände in den Combobox laden
        Dim MeinHF As New cVorlage
        MeinHF.BefuelleComboboxVorlage(frmHauptfenster.comVorlage)
    End Sub

    Private Sub frmSpeicherVerwaltung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
#End Region

#End Region

End Class
