' A Windows Forms dialog for keeping diagnosis records up to date. A combo box lists the existing
' diagnoses. Text boxes show the selected record's name, its two file names and its search terms,
' and a checked list box shows its diagnosis groups. All reads, writes and status changes go
' through one cDiagnose instance, which the handlers tell the current status by string ("initial",
' "bearbeiten", "neu", "neue_auswahl"). Saving and deleting each run a chain of steps that stops
' at the first failure, and a successful run rebinds the combo box.
Imports ValdaRex_statisch.ModelsBenutzer

Public Class frmDiagnose
#Region "Eigenschaften / Felder und Instanziierung Objekte"
    ''' <summary>
    ''' Shared by every handler for the form's lifetime, so the status set by one handler is what
    ''' the next handler works with.
    ''' </summary>
    Private MeineDiagnose As New cDiagnose
    Private MeinDialog As New cDialog
    Private Log As New cLoggen
#End Region
    Private Sub frmDiagnose_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BefuelleComboboxDiagnose()
        BefuelleCheckedListboxDiagnoseGruppen()
    End Sub
#Region "Befüllen ComboBox und Anzeige der Begutachtenden Stelle in den TextBoxen"
    Private Sub BefuelleComboboxDiagnose()
        ' The returned list is bound directly, so every combo item is a Diagnose; the handlers
        ' below rely on this when they cast SelectedItem.
        Dim lsDiagnosen As List(Of Diagnose) = MeineDiagnose.LiesDiagnosen(0)
        'ComboBox an Tabelle der Begutachtenden Stelle binden
        With comDiagnose
            .DataSource = lsDiagnosen
            .DisplayMember = "DiagnoseBezeichnung"
            .ValueMember = "DiagnoseId"
        End With
        'sicherstellen, dass die Auswahl leer ist beim Aufruf der Form
        comDiagnose.SelectedIndex = -1
        ' Binding a data source normally selects the first item, whose change event sets
        ' "neue_auswahl". Clearing the selection to -1 does not reset that status, so the status
        ' is set here last to make "initial" the final state after each rebinding.
        MeineDiagnose.SetzeStatus("initial")
    End Sub
    Private Sub BefuelleCheckedListboxDiagnoseGruppen()
        Dim lsDiagnoseGruppen As List(Of Diagnosegruppe) = MeineDiagnose.LiesDiagnoseGruppen(False)
        'CheckedListbox an Tabelle der Diagnosegruppen binden
        With clbDiagnoseGruppe
            .DataSource = lsDiagnoseGruppen
            .DisplayMember = "DiagnosegruppeBezeichnung"
            .ValueMember = "DiagnosegruppeId"
        End With
    End Sub
    ''' <summary>
    ''' With Nothing, only the group checks are cleared; the text boxes keep whatever they showed
    ''' before.
    ''' </summary>
    Private Sub AktualisiereDialog(piAusgewaehlteDiagnose As Diagnose)
        If Not IsNothing(piAusgewaehlteDiagnose) Then
            With piAusgewaehlteDiagnose
                txtBezeichnung.Text = .DiagnoseBezeichnung
                txtDiagnoseDateiname.Text = .DiagnoseDiagnosedateiname
                txtChecklisteDateiname.Text = .DiagnoseChecklistedateiname
                txtSuchbegriffe.Text = .DiagnoseSuchbegriffe
                ' CheckListbox Diagnosegruppen entsprechend der ausgewählten Diagnose aktualisieren
                MeineDiagnose.DiagnoseGruppenCheckListboxAktualisieren(clbDiagnoseGruppe, piAusgewaehlteDiagnose)

            End With
        Else
            ' Checkboxen alle abhaken
            MeineDiagnose.AlleElementeAbhaken(clbDiagnoseGruppe)
        End If
    End Sub
#End Region
    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs) Handles btnBearbeiten.Click
        ' Vorhandene Diagnose bearbeiten
        MeineDiagnose.SetzeStatus("bearbeiten")
    End Sub
    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        'Editieren und Neuanlage abbrechen
        MeineDiagnose.SetzeStatus("neue_auswahl")
    End Sub
    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        'Neue Diagnose anlegen
        comDiagnose.SelectedIndex = -1
        MeineDiagnose.SetzeStatus("neu")
    End Sub
#Region "Existierenden Eintrag löschen"
    Private Sub btnLoeschen_Click(sender As Object, e As EventArgs) Handles btnLoeschen.Click
        ' Erzeuge Instanz Diagnose und befülle mit Daten der aktuellen ComboBox-Auswahl
        Dim MeinAuszuwaehlenderEintrag As New Diagnose
        With MeinAuszuwaehlenderEintrag
            .DiagnoseBezeichnung = txtBezeichnung.Text
            .DiagnoseDiagnosedateiname = txtDiagnoseDateiname.Text
            .DiagnoseChecklistedateiname = txtChecklisteDateiname.Text
            .DiagnoseSuchbegriffe = txtSuchbegriffe.Text
            ' Requires a selected combo item: the Id comes from it, while the name and file names
            ' come from the text boxes as currently shown.
            .DiagnoseId = CType(comDiagnose.SelectedItem, Diagnose).DiagnoseId
        End With

        Dim Auswahl As MsgBoxResult = MsgBox("Soll die Diagnose " & MeinAuszuwaehlenderEintrag.DiagnoseBezeichnung & " inklusive der verknüpften Datei(en) gelöscht werden?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Diagnose löschen?")
        If Auswahl = MsgBoxResult.Yes Then
            ' Diagnoseeinträge in der Zuordnungstabelle Diagnose-Diagnosegruppe löschen
            If Not MeineDiagnose.LoescheDiagnoseGruppenZuordnungen(MeinAuszuwaehlenderEintrag) Then
                MsgBox("Beim Löschen der Diagnosegruppenzuordnung trat ein Fehler auf.", MsgBoxStyle.Exclamation, "Fehler")
                Exit Sub
            End If
            ' Aktuellen Eintrag löschen
            If Not MeineDiagnose.EintragLoeschen(MeinAuszuwaehlenderEintrag) Then
                MsgBox("Beim Löschen des Diagnoseeintrags trat ein Fehler auf.", MsgBoxStyle.Exclamation, "Fehler")
                Exit Sub
            End If
            ' Aktuelle Diagnosedateien löschen
            MeineDiagnose.VorlagenDateienLoeschen(MeinAuszuwaehlenderEintrag)
            MsgBox("Das Löschen war erfolgreich.", MsgBoxStyle.Information, "Erfolg")
            ' Rebinding drops the deleted entry and returns the form to an empty selection with
            ' status "initial".
            BefuelleComboboxDiagnose()
        End If
    End Sub
#End Region
    Private Sub comBegutachtendeStelle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comDiagnose.SelectedIndexChanged
        ' Instanziieren der Diagnose mit den Eigenschaften des aktuellen Eintrags in der Box
        Dim MeineAusgewaehlteDiagnose = CType(comDiagnose.SelectedItem, Diagnose)
        ' Ändern der Dialogelemente entsprechend der Auswahl
        AktualisiereDialog(MeineAusgewaehlteDiagnose)
        'Umschalten auf den Modus "neue_auswahl", falls etwas ausgewählt wurde
        If comDiagnose.SelectedIndex <> -1 Then
            MeineDiagnose.SetzeStatus("neue_auswahl")
        End If
    End Sub
#Region "Speichern des aktuellen Eintrags"
    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Dim MeinEintrag As New Diagnose
        'Pruefung auf Vollstaendigkeit der Eintraege
        If Not MeineDiagnose.DialogEintraegePruefen() Then
            Log.Loggen("Die Bezeichnung und die Diagnosedatei müssen ausgefüllt sein.", Nothing, "Fehler", Nothing, Nothing, False, 0)
            Exit Sub
        End If
        With MeinEintrag
            .DiagnoseBezeichnung = txtBezeichnung.Text
            .DiagnoseDiagnosedateiname = txtDiagnoseDateiname.Text
            .DiagnoseChecklistedateiname = txtChecklisteDateiname.Text
            .DiagnoseSuchbegriffe = txtSuchbegriffe.Text
            ' Without a selection the Id keeps its default value, which marks the difference
            ' between saving a new record and updating a chosen one.
            If Not comDiagnose.SelectedIndex = -1 Then
                .DiagnoseId = CType(comDiagnose.SelectedItem, Diagnose).DiagnoseId
            End If
        End With
        ' Änderungen in der Datenbank sichern
        MeinEintrag = MeineDiagnose.EintragSpeichern(MeinEintrag)

        ' Änderungen in der Zuordnungstabelle Diagnose-Diagnosegruppe sichern
        If Not IsNothing(MeinEintrag) Then MeineDiagnose.PruefeUndSetzeDiagnoseGruppenZuordnungen(MeinEintrag, clbDiagnoseGruppe)

        ' Kopieren aller relevanten Vorlagendateien in den Netzwerkpfad und auf den lokalen Benutzerpfad
        Dim VorlagenDateien As Boolean = Not IsNothing(MeinEintrag) AndAlso MeineDiagnose.VorlagenDateienKopieren()
        ' War das Schreiben der Diagnoseeinträge in die Datenbank erfolgreich, gib eine entsprechende Meldung aus
        If Not IsNothing(MeinEintrag) And VorlagenDateien Then
            MsgBox("Das Speichern der Änderungen war erfolgreich.", MsgBoxStyle.Information, "Erfolg")
            BefuelleComboboxDiagnose()
        Else
            MsgBox("Beim Speichern der Änderungen trat ein Fehler auf.", MsgBoxStyle.Exclamation, "Fehler")
        End If
    End Sub
#End Region
    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Close()
    End Sub
#Region "Suchen der Diagnose und Checklisten-Datei"
    Private Sub btnChecklisteDateiSuchen_Click(sender As Object, e As EventArgs) Handles btnChecklisteDateiSuchen.Click
        ' The clicked button is passed so the search routine can tell which file is wanted;
        ' writing the result into the text box triggers its TextChanged handler below.
        txtChecklisteDateiname.Text = MeineDiagnose.VorlagenDateiSuchen(CType(sender, Button))
    End Sub

    Private Sub btnDiagnoseDateiSuchen_Click(sender As Object, e As EventArgs) Handles btnDiagnoseDateiSuchen.Click
        txtDiagnoseDateiname.Text = MeineDiagnose.VorlagenDateiSuchen(CType(sender, Button))
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs)
        For Each Diagnosegruppe As Diagnosegruppe In clbDiagnoseGruppe.CheckedItems
            MsgBox(Diagnosegruppe.DiagnosegruppeBezeichnung)
        Next
    End Sub
#End Region

    Private Sub frmDiagnose_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim neueDiagnose As New cDiagnose
    End Sub

    Private Sub btnDiagnoseDateiOeffnen_Click(sender As Object, e As EventArgs) Handles btnDiagnoseDateiOeffnen.Click
        Dim MeineWordDatei As New cWord
        Dim meineParameter As New cProgrammParameter
        ' The folder setting and the file name are joined without a separator, so the setting must
        ' carry its own trailing separator.
        MeineWordDatei.OeffneWordDatei(meineParameter.PfadDiagnosen & txtDiagnoseDateiname.Text)
    End Sub

    Private Sub txtDiagnoseDateiname_TextChanged(sender As Object, e As EventArgs) Handles txtDiagnoseDateiname.TextChanged
        ' The open button is usable only while a file name is present. Because AktualisiereDialog
        ' leaves the text unchanged when nothing is selected, the button can stay enabled after
        ' the selection is cleared.
        If txtDiagnoseDateiname.Text <> "" Then
            btnDiagnoseDateiOeffnen.Enabled = True
        Else
            btnDiagnoseDateiOeffnen.Enabled = False
        End If
    End Sub

    Private Sub btnChecklisteDateiOeffnen_Click(sender As Object, e As EventArgs) Handles btnChecklisteDateiOeffnen.Click
        Dim MeineWordDatei As New cWord
        Dim meineParameter As New cProgrammParameter
        ' Checklist files are opened from the same diagnoses folder as the diagnosis file, joined
        ' the same way.
        MeineWordDatei.OeffneWordDatei(meineParameter.PfadDiagnosen & txtChecklisteDateiname.Text)
    End Sub

    Private Sub txtChecklisteDateiname_TextChanged(sender As Object, e As EventArgs) Handles txtChecklisteDateiname.TextChanged
        ' Same rule as for the diagnosis file: enabled only for a non-empty name.
        If txtChecklisteDateiname.Text <> "" Then
            btnChecklisteDateiOeffnen.Enabled = True
        Else
            btnChecklisteDateiOeffnen.Enabled = False
        End If
    End Sub
End Class
