' Manages a list of reviewing-office entries, each with a name and a template file name. A combo
' box is filled from the shared cBegutachtendeStelle instance, and its selection fills the text
' boxes. Each action passes a status string to SetzeStatus: "initial", "bearbeiten", "neu" or
' "neue_auswahl". Save and delete build a Begutachtendestelle from the text boxes plus the
' selected item's Id, run the entry and template-file operations, report the result and reload the
' combo box. An Id of 0 marks an entry as new.
Imports ValdaRex_statisch.ModelsBenutzer

Public Class frmBegutachtendeStelle

    ''' <summary>
    ''' A single instance shared by the handlers for loading, status changes, saving, deleting and
    ''' template-file operations.
    ''' </summary>
    Dim MeineBegutachtendeStelle As New cBegutachtendeStelle
    Dim Log As New cLoggen

    Private Sub frmBegutachtendeStelle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BefuelleComboboxBegutachtendeStellen()
    End Sub

    Private Sub BefuelleComboboxBegutachtendeStellen()
        Dim pl_BegutachtendeStellen As List(Of Begutachtendestelle) = MeineBegutachtendeStelle.LiesBegutachtendeStellen(0)

        With comBegutachtendeStelle
            ' Binding a data source can select the first item and raise SelectedIndexChanged,
            ' which sets "neue_auswahl". The SetzeStatus call below runs afterwards, so "initial"
            ' is the status left after every reload.
            .DataSource = pl_BegutachtendeStellen
            .DisplayMember = "BegutachtendestelleBezeichnung"
            .ValueMember = "BegutachtendestelleId"
        End With
        MeineBegutachtendeStelle.SetzeStatus("initial")
    End Sub

    Private Sub AktualisiereTextboxen(ByVal PiAusgewaehlteBegutachtendestelle As Begutachtendestelle)
        txtBezeichnung.Text = PiAusgewaehlteBegutachtendestelle.BegutachtendestelleBezeichnung
        txtDateiname.Text = PiAusgewaehlteBegutachtendestelle.BegutachtendestelleDateiname
        ' The label repeats both values, with the name and the file name on separate lines.
        lblDetails.Text = PiAusgewaehlteBegutachtendestelle.BegutachtendestelleBezeichnung & vbNewLine & PiAusgewaehlteBegutachtendestelle.BegutachtendestelleDateiname
    End Sub

    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs) Handles btnBearbeiten.Click
        MeineBegutachtendeStelle.SetzeStatus("bearbeiten")
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        MeineBegutachtendeStelle.SetzeStatus("neue_auswahl")
    End Sub

    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        ' Clearing the selection raises SelectedIndexChanged with -1, which that handler ignores,
        ' so the text boxes keep their old text. A following save then leaves the Id at 0 and
        ' treats the entry as new.
        comBegutachtendeStelle.SelectedIndex = -1
        MeineBegutachtendeStelle.SetzeStatus("neu")
    End Sub

    Private Sub btnLoeschen_Click(sender As Object, e As EventArgs) Handles btnLoeschen.Click
        Dim pl_Begutachtendestelle As New Begutachtendestelle
        With pl_Begutachtendestelle
            .BegutachtendestelleBezeichnung = txtBezeichnung.Text
            .BegutachtendestelleDateiname = txtDateiname.Text
            ' The Id comes from the selected item, but the name and file name come from the text
            ' boxes, so any unsaved edits there are what the delete calls and the message use.
            .BegutachtendestelleId = CType(comBegutachtendeStelle.SelectedItem, Begutachtendestelle).BegutachtendestelleId
        End With

        Dim pl_Info As MsgBoxResult
        pl_Info = MsgBox("Soll die Begutachtende Stelle " & pl_Begutachtendestelle.BegutachtendestelleBezeichnung & " inklusive der verknüpften Datei gelöscht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Begutachtende Stelle löschen?")

        If pl_Info = MsgBoxResult.Yes Then
            ' The file is deleted first, and the entry is deleted whether or not that succeeded.
            ' If the file is removed but the entry is not, the error message appears even though
            ' the file is already gone.
            Dim pl_BenutzerDateiGeloescht As Boolean = MeineBegutachtendeStelle.VorlagenDateiLoeschen(pl_Begutachtendestelle)

            Dim pl_EintragGeloescht As Boolean = MeineBegutachtendeStelle.EintragLoeschen(pl_Begutachtendestelle)

            ' Both results are computed before this test, and the success message needs both to be
            ' True.
            If pl_EintragGeloescht And pl_BenutzerDateiGeloescht Then
                MsgBox("Das Löschen war erfolgreich.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Erfolg")
            Else
                MsgBox("Beim Löschen trat ein Fehler auf.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fehler")
            End If

        End If
        ' The list is reloaded even when the user answers No.
        BefuelleComboboxBegutachtendeStellen()
    End Sub

    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comBegutachtendeStelle.SelectedIndexChanged
        ' If nothing is selected, the cast yields Nothing without an error, and the index check
        ' below keeps that value from being used.
        Dim PlAusgewaehlteBegutachtendestelle As Begutachtendestelle = CType(comBegutachtendeStelle.SelectedItem, Begutachtendestelle)

        If comBegutachtendeStelle.SelectedIndex <> -1 Then
            AktualisiereTextboxen(PlAusgewaehlteBegutachtendestelle)
            MeineBegutachtendeStelle.SetzeStatus("neue_auswahl")
        End If
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Dim pl_Begutachtendestelle As New Begutachtendestelle

        With pl_Begutachtendestelle
            .BegutachtendestelleBezeichnung = txtBezeichnung.Text
            .BegutachtendestelleDateiname = txtDateiname.Text
            If comBegutachtendeStelle.SelectedIndex <> -1 Then
                .BegutachtendestelleId = CType(comBegutachtendeStelle.SelectedItem, Begutachtendestelle).BegutachtendestelleId
            End If

        End With

        ' The duplicate-name check runs only for new entries. Renaming an existing entry is not
        ' checked here.
        If pl_Begutachtendestelle.BegutachtendestelleId = 0 Then
            If MeineBegutachtendeStelle.BegutachtendeStelleBereitsVorhanden(pl_Begutachtendestelle.BegutachtendestelleBezeichnung) Then
                MsgBox("Es existiert bereits eine Begutachtende Stelle unter dieser Bezeichnung. Bitte eine andere Bezeichnung wählen.", vbOKOnly Or vbCritical, "Fehler")
                Exit Sub
            End If
        End If

        ' New entries (Id 0) and existing entries go through the same call, and the form does not
        ' distinguish them.
        Dim pl_Gespeichert As Boolean = MeineBegutachtendeStelle.EintragSpeichern(pl_Begutachtendestelle)

        ' The copy runs only if the entry was saved. Both must succeed for the success message.
        Dim pl_BenutzerDateiKopiert As Boolean = pl_Gespeichert AndAlso MeineBegutachtendeStelle.VorlagenDateiKopieren(txtDateiname.Text)

        If pl_Gespeichert And pl_BenutzerDateiKopiert Then
            MsgBox("Das Speichern der Änderungen war erfolgreich.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "Erfolg")
        Else
            MsgBox("Beim Speichern der Änderungen trat ein Fehler auf.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fehler")
        End If

        ' The reload rebinds the list and resets the status to "initial", so the previous
        ' selection is not kept.
        BefuelleComboboxBegutachtendeStellen()
    End Sub

    Private Sub btnDateiSuchen_Click(sender As Object, e As EventArgs) Handles btnDateiSuchen.Click
        ' The returned text replaces the file name, and a later save copies the file named there.
        txtDateiname.Text = MeineBegutachtendeStelle.VorlagenDateiSuchen()
    End Sub

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Me.Close()
    End Sub

    Private Sub frmBegutachtendeStelle_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim pl_Checkliste As New cBegutachtendeStelle
    End Sub

    Private Sub btnChecklisteDateiOeffnen_Click(sender As Object, e As EventArgs) Handles btnChecklisteDateiOeffnen.Click
        Dim pl_WordOrdner As New cWord
        Dim pl_Programmparameter As New cProgrammParameter

        ' The path is a plain concatenation, so the configured folder must end with a separator.
        ' For example, "Vorlagen\" & "a.docx" gives "Vorlagen\a.docx".
        pl_WordOrdner.OeffneWordDatei(pl_Programmparameter.PfadBegutachtendeStellen & txtDateiname.Text)
    End Sub
End Class
