''' <summary>
''' Lets the user pick, create, edit and delete templates, each with a display name, a file name and
''' an assessment type, and check a template file's text marks. The shared MeineVorlage instance
''' gets string states ("initial", "neu", "bearbeiten", "neue_auswahl") as the buttons are used.
''' Choosing an entry in comVorlage fills the text boxes and comGutachtenart. Saving and deleting
''' act on the database entry and the file, then reload comVorlage. When this form closes as the
''' last MDI child, a comVorlage combobox on that child is reloaded.
''' </summary>
Public Class frmVorlagen
    Dim MeineVorlage As New cVorlage
    Dim Log As New cLoggen

    Private Sub frmBegutachtendeStelle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BefuelleComboboxVorlagen()
    End Sub

    Private Sub BefuelleComboboxVorlagen()
        ' Setting DataSource on a non-empty list selects the first item and raises
        ' SelectedIndexChanged, which sets the state to "neue_auswahl". Setting "initial"
        ' afterwards makes "initial" the final state after every reload.
        Dim Liste As List(Of ModelsBenutzer.Vorlage) = MeineVorlage.LiesVorlagen(0)
        comVorlage.DataSource = Liste
        comVorlage.DisplayMember = "VorlageBezeichnung"
        comVorlage.ValueMember = "VorlageId"
        MeineVorlage.SetzeStatus("initial")
    End Sub

    Private Sub AktualisiereTextboxen(PiAusgewaehlteVorlage As ModelsBenutzer.Vorlage)
        ' A separate cVorlage instance is used only to fill comGutachtenart, so MeineVorlage is
        ' not involved.
        Dim TestVorlage As cVorlage = New cVorlage
        txtBezeichnung.Text = PiAusgewaehlteVorlage.VorlageBezeichnung
        txtDateiname.Text = PiAusgewaehlteVorlage.VorlageDateiname
        TestVorlage.BefuelleComboboxGutachtenart(comGutachtenart)
        ' The assessment type is matched by its display text, not its id. If the id has no single
        ' matching row, the lookup returns Nothing, no entry matches, and the index becomes -1,
        ' leaving no type selected.
        comGutachtenart.SelectedIndex = comGutachtenart.FindStringExact(ErmittleGutachtenBezeichnung(PiAusgewaehlteVorlage.GutachtenartId))
        ' The third line has no label. It is empty when ErmittleGutachtenBezeichnung returns
        ' Nothing, because string concatenation treats Nothing as "".
        lblDetails.Text = "Name:       " & PiAusgewaehlteVorlage.VorlageBezeichnung & vbNewLine &
                          "Dateiname:  " & PiAusgewaehlteVorlage.VorlageDateiname & vbNewLine &
                          ErmittleGutachtenBezeichnung(PiAusgewaehlteVorlage.GutachtenartId)
    End Sub


    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs) Handles btnBearbeiten.Click
        MeineVorlage.SetzeStatus("bearbeiten")
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        MeineVorlage.SetzeStatus("neue_auswahl")
    End Sub

    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        ' With no template selected, a later save leaves VorlageId at 0, and btnSpeichern treats 0
        ' as an insert.
        comVorlage.SelectedIndex = -1
        MeineVorlage.BefuelleComboboxGutachtenart(comGutachtenart)
        comGutachtenart.SelectedIndex = -1
        MeineVorlage.SetzeStatus("neu")
    End Sub

    Private Sub btnLoeschen_Click(sender As Object, e As EventArgs) Handles btnLoeschen.Click
        Dim OVorlage As New ValdaRex_statisch.ModelsBenutzer.Vorlage
        With OVorlage
            .VorlageBezeichnung = txtBezeichnung.Text
            .VorlageDateiname = txtDateiname.Text
            ' The id comes from the current combobox selection. The name and file name come from
            ' the text boxes, so edits typed into them are what gets passed on.
            .VorlageId = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
            .GutachtenartId = CType(comGutachtenart.SelectedItem, Models.Gutachtenart).GutachtenartId
        End With

        Dim Antwort As MsgBoxResult
        Antwort = MsgBox("Soll die Vorlage " & OVorlage.VorlageDateiname & " inklusive der verknüpften Datei gelöscht werden?", vbQuestion + vbYesNo, "Begutachtende Stelle löschen?")
        If Antwort = vbYes Then
            ' Both deletes run, file first, whatever the other returns. Each outcome is kept so
            ' the check below can report either failure.
            Dim DateiGeloescht As Boolean = MeineVorlage.VorlagenDateiLoeschen(OVorlage)
            Dim EintragGeloescht As Boolean = MeineVorlage.EintragLoeschen(OVorlage)

            If EintragGeloescht And DateiGeloescht Then
                ' Alles ok, Rückmeldung geben
                MsgBox("Das Löschen war erfolgreich.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Erfolg")
                BefuelleComboboxVorlagen()
            Else
                ' Irgendwas ist schiefgelaufen.
                MsgBox("Beim Löschen trat ein Fehler auf.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler")
            End If
        End If
        ' The list is reloaded on every path, including when the user answers No.
        BefuelleComboboxVorlagen()
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Dim OVorlage As New ValdaRex_statisch.ModelsBenutzer.Vorlage

        ' Validation runs before any field is copied, so a save without an assessment type changes
        ' nothing.
        If comGutachtenart.SelectedIndex = -1 Then
            ' Der Nutzer hat noch keine Gutachtenart ausgesucht.
            MsgBox("Die Vorlage muss einer Gutachtenart zugeordnet werden.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
            Exit Sub
        Else
            With OVorlage
                .VorlageBezeichnung = txtBezeichnung.Text
                .VorlageDateiname = txtDateiname.Text
                ' When no template is selected, VorlageId stays at its default of 0, which marks
                ' the record as new for the duplicate check below.
                If Not comVorlage.SelectedIndex = -1 Then .VorlageId = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
                If Not comGutachtenart.SelectedIndex = -1 Then .GutachtenartId = CType(comGutachtenart.SelectedItem, Models.Gutachtenart).GutachtenartId
            End With
        End If


        ' Bei Inserts prüfen, ob die Vorlagebezeichnung bereits existiert. Sonst sind Doppelbezeichnungen möglich.
        If OVorlage.VorlageId = 0 Then
            If MeineVorlage.VorlageBezeichnungBereitsVorhanden(OVorlage.VorlageBezeichnung) Then
                MsgBox("Es existiert bereits eine Vorlage unter dieser Bezeichnung. Bitte eine andere Bezeichnung wählen.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                Exit Sub
            End If
        End If

        ' The entry is written before the file is copied, and the copy runs only if the entry was
        ' saved. A failed copy leaves the saved entry in place and only reports an error.
        Dim EintragGespeichert As Boolean = MeineVorlage.EintragSpeichern(OVorlage)
        Dim DateiKopiert As Boolean = EintragGespeichert AndAlso MeineVorlage.VorlagenDateiKopieren(txtDateiname.Text)

        If EintragGespeichert And DateiKopiert Then
            ' Alles ok, Rückmeldung geben
            MsgBox("Das Speichern der Änderungen war erfolgreich.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Erfolg")
            BefuelleComboboxVorlagen()
        Else
            MsgBox("Beim Speichern der Änderungen trat ein Fehler auf.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fehler")
        End If
        ' Reloaded on both outcomes, so the combobox reflects the database even after a partial
        ' failure.
        BefuelleComboboxVorlagen()
    End Sub


    Private Sub btnDateiSuchen_Click(sender As Object, e As EventArgs) Handles btnDateiSuchen.Click
        ' Whatever VorlagenDateiSuchen returns replaces the text box content.
        txtDateiname.Text = MeineVorlage.VorlagenDateiSuchen
    End Sub

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Me.Close()
    End Sub

    Private Sub comVorlage_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comVorlage.SelectedIndexChanged
        Dim AktuellAusgewaehlteVorlage As ModelsBenutzer.Vorlage = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage)
        If Not comVorlage.SelectedIndex = -1 Then
            AktualisiereTextboxen(AktuellAusgewaehlteVorlage)
            MeineVorlage.SetzeStatus("neue_auswahl")
        End If
    End Sub

    Private Sub frmVorlagen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim LeseGeraet As New cVorlage
        Dim MDI As New mdiHaupt
        MDI = mdiHaupt
        With MDI
            If .MdiChildren.Count = 1 Then ' Die Vorlage Liste ist das letzte verbleibende Fenster und wird gerade geschlossen.
                For i As Integer = 0 To .MdiChildren.Count - 1

                    Dim PrüfForm = .MdiChildren(i)
                    ' With searchAllChildren set to True, the search includes controls nested in
                    ' containers. Only the first match is refilled.
                    Dim GefundeneSteuerElemente() = PrüfForm.Controls.Find("comVorlage", True)
                    If GefundeneSteuerElemente.Length > 0 Then
                        LeseGeraet.BefuelleComboboxVorlage(CType(GefundeneSteuerElemente(0), ComboBox)) ' Befülle die ComboBox mit den aktuellen Daten
                    End If
                Next

            End If
        End With
    End Sub

    Private Function ErmittleGutachtenBezeichnung(PiGutachtenartId As Long) As String
        Using Db As New Models.ZalleVanProgrammContext
            Dim Gutachtenart() As Models.Gutachtenart
            ' The filter runs against the database context. The count check below returns a name
            ' only for exactly one match, and Nothing for zero or several.
            Gutachtenart = Db.Gutachtenenarts.Where(Function(g) g.GutachtenartId = PiGutachtenartId).ToArray

            If Gutachtenart.Count = 1 Then
                Return Gutachtenart(0).GutachtenartBezeichnung
            Else
                Return Nothing
            End If
        End Using
    End Function

    Private Sub btnTextmarkenPruefen_Click(sender As Object, e As EventArgs) Handles btnTextmarkenPruefen.Click
        Dim Pruefungen As New cPruefungen
        Dim Word As New cWordDokument
        Dim ProgrammParameter As New cProgrammParameter

        ' 1. Ausgewähltes Dokument ermitteln
        Dim AktuellAusgewaehlteVorlage As ModelsBenutzer.Vorlage = CType(comVorlage.SelectedItem, ModelsBenutzer.Vorlage)

        Log.Loggen("Textmarken prüfen beginnt...", Nothing, "Info", "F", "Textmarkenprüfung", True, 0)
        ' 2. Bibliotheksobjekt aufbauen
        If Not IsNothing(AktuellAusgewaehlteVorlage) Then
            Word.Dateiname = AktuellAusgewaehlteVorlage.VorlageDateiname
            Word.Pfad = ProgrammParameter.PfadGutachtenvorlagen
            ' Path and file name are joined without a separator, so PfadGutachtenvorlagen must end
            ' with one. For example, "C:\Vorlagen\" & "a.docx" gives "C:\Vorlagen\a.docx".
            Word.PfadDateiname = Word.Pfad & Word.Dateiname
            Word.Bezeichnung = AktuellAusgewaehlteVorlage.VorlageBezeichnung
            Word.Kategorie = "Gutachtenvorlage"

            Pruefungen.PruefeAufInvalideTextmarken(Word)
        End If
        Log.StatusfensterSchliessen()
        ' 3. Prüfung ausführen
        If Pruefungen.AnzahlAuffaelligkeiten() > 0 Then
            ' The default form instance is shown modally, so this handler waits until it is
            ' closed.
            frmPruefungsergebnis.ShowDialog()
        Else
            MsgBox($"Für das Worddokument {Word.Dateiname} wurden keine Auffälligkeiten gefunden.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Keine Auffälligkeiten gefunden")
        End If
    End Sub
End Class
