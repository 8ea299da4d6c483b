' Maintains the bodies that commission reports (Gutachtenveranlasser) through a combo box of
' stored records, text boxes for the selected one, and a tab control with one question text box
' per report type. Selecting a record fills the text boxes and rebuilds the tabs from two Entity
' Framework contexts. The buttons pass status strings to the shared cGutachtenveranlasser instance
' and send save and delete requests through it. Every save or delete, successful or not, ends by
' reloading the combo box.
Imports Microsoft.EntityFrameworkCore
Public Class frmGutachtenveranlasser

    Const AnzahlZeichenMaximal As Integer = 4000
    ''' <summary>
    ''' One instance is shared by every handler, so the status set by one button is the one the next
    ''' handler works with.
    ''' </summary>
    Dim MeinGutachtenveranlasser As New cGutachtenveranlasser
    Dim Log As New cLoggen


    Private Sub frmGutachtenveranlasser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BefuelleComboboxGutachtenveranlasser()

    End Sub

    Private Sub BefuelleComboboxGutachtenveranlasser()
        Dim liGutachtenveranlasser = MeinGutachtenveranlasser.LiesGutachtenveranlasser(0)
        ' Setting DataSource can raise SelectedIndexChanged, which sets "neue_auswahl". Because
        ' SetzeStatus("initial") runs last, "initial" is the status once loading is done.
        With comGutachtenveranlasser
            .DataSource = liGutachtenveranlasser
            .DisplayMember = "GutachtenveranlasserBezeichnung"
            .ValueMember = "GutachtenveranlasserId"
        End With
        MeinGutachtenveranlasser.SetzeStatus("initial")
    End Sub

    Private Sub comGutachtenveranlasser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenveranlasser.SelectedIndexChanged
        Dim PiAusgewaehlterGutachtenveranlasser As ModelsBenutzer.Gutachtenveranlasser
        PiAusgewaehlterGutachtenveranlasser = CType(comGutachtenveranlasser.SelectedItem, ModelsBenutzer.Gutachtenveranlasser)
        ' SelectedItem is Nothing when the index is -1, for example after btnNeu. The check keeps
        ' AktualisiereTextboxen from receiving a Nothing record.
        If comGutachtenveranlasser.SelectedIndex <> -1 Then
            AktualisiereTextboxen(PiAusgewaehlterGutachtenveranlasser)
            MeinGutachtenveranlasser.SetzeStatus("neue_auswahl")
        End If
    End Sub

    Private Sub AktualisiereTextboxen(PiAusgewaehlterGutachtenveranlasser As ModelsBenutzer.Gutachtenveranlasser)
        txtBezeichnung.Text = PiAusgewaehlterGutachtenveranlasser.GutachtenveranlasserBezeichnung
        txtAbteilung.Text = PiAusgewaehlterGutachtenveranlasser.GutachtenveranlasserAbteilung
        ' Rebuilds every question tab for this record. A record with no stored questions therefore
        ' shows sample texts on all tabs.
        BefuelleTabcFragestellung(PiAusgewaehlterGutachtenveranlasser)
        txtLandkreis.Text = PiAusgewaehlterGutachtenveranlasser.GutachtenveranlasserLandkreis
        lblDetails.Text = PiAusgewaehlterGutachtenveranlasser.GutachtenveranlasserLandkreis & vbNewLine & _
                          PiAusgewaehlterGutachtenveranlasser.GutachtenveranlasserAbteilung
    End Sub

    Private Sub btnBearbeiten_Click(sender As Object, e As EventArgs) Handles btnBearbeiten.Click
        MeinGutachtenveranlasser.SetzeStatus("bearbeiten")
    End Sub

    Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
        MeinGutachtenveranlasser.SetzeStatus("neue_auswahl")
    End Sub

    Private Sub btnNeu_Click(sender As Object, e As EventArgs) Handles btnNeu.Click
        ' Clearing the selection raises SelectedIndexChanged, but that handler skips the -1 case,
        ' so the text boxes keep their current content. A following save sends no id.
        comGutachtenveranlasser.SelectedIndex = -1
        MeinGutachtenveranlasser.SetzeStatus("neu")
    End Sub

    Private Sub btnLoeschen_Click(sender As Object, e As EventArgs) Handles btnLoeschen.Click
        Dim oGutachtenveranlasser As New ModelsBenutzer.Gutachtenveranlasser
        With oGutachtenveranlasser
            .GutachtenveranlasserBezeichnung = txtBezeichnung.Text
            .GutachtenveranlasserLandkreis = txtLandkreis.Text
            .GutachtenveranlasserAbteilung = txtAbteilung.Text
            .GutachtenveranlasserId = CType(comGutachtenveranlasser.SelectedItem, ModelsBenutzer.Gutachtenveranlasser).GutachtenveranlasserId
        End With
        ' Die Rückmeldung MsgBoxResult.Yes ist gleich dem numerischen Wert 6 (=Systemkonstant).
        Dim PiAntwort As MsgBoxResult = CType(MsgBox("Soll der Gutachtenveranlasser " & oGutachtenveranlasser.GutachtenveranlasserBezeichnung & " gelöscht werden?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Gutachtenveranlasser löschen?"), MsgBoxResult)

        If PiAntwort = MsgBoxResult.Yes Then
            ' The record's questions are removed before the record itself. Both calls run before
            ' the result is checked, so a failed question delete still lets the record delete be
            ' tried.
            Dim erfolgErstelleEintrag = MeinGutachtenveranlasser.EintragFragestellungenLoeschen(oGutachtenveranlasser)
            Dim erfolgEintragLoeschen = MeinGutachtenveranlasser.EintragLoeschen(oGutachtenveranlasser)

            If (erfolgEintragLoeschen And erfolgErstelleEintrag) Then
                MsgBox("Das Löschen war erfolgreich.", MsgBoxStyle.Information, "Erfolg")
            Else
                MsgBox("Beim Löschen trat ein Fehler auf.", MsgBoxStyle.Exclamation, "Fehler")
            End If
        End If

        ' Runs whether the user answered Yes or No, so the list is reloaded and the status goes
        ' back to "initial" either way.
        BefuelleComboboxGutachtenveranlasser()
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        Dim oGutachtenveranlasser As New ModelsBenutzer.Gutachtenveranlasser
        ' Only the empty string is rejected; the other fields may be empty.
        If txtBezeichnung.Text = "" Then
            MsgBox("Die Bezeichnung muss gefüllt sein.", MsgBoxStyle.Critical, "Fehler")
            Return
        End If
        With oGutachtenveranlasser
            .GutachtenveranlasserBezeichnung = txtBezeichnung.Text
            .GutachtenveranlasserLandkreis = txtLandkreis.Text
            .GutachtenveranlasserAbteilung = txtAbteilung.Text
            ' With no selection, GutachtenveranlasserId keeps its default value, so
            ' EintragSpeichern receives a record with no chosen id.
            If comGutachtenveranlasser.SelectedIndex <> -1 Then
                .GutachtenveranlasserId = CType(comGutachtenveranlasser.SelectedItem, ModelsBenutzer.Gutachtenveranlasser).GutachtenveranlasserId
            End If
        End With
        ' Nothing means the record itself was not stored. The returned object, not the local one,
        ' is passed to the question save, so the questions are tied to what EintragSpeichern
        ' returned.
        Dim oInContext As ModelsBenutzer.Gutachtenveranlasser = MeinGutachtenveranlasser.EintragSpeichern(oGutachtenveranlasser)
        If Not IsNothing(oInContext) Then
            ' Die Fragestellungen werden, solange das Formular offen ist, gespeichert. Die DB-Speicherung
            ' der Fragestellungen ist ok, teilweise sind sie aber eben nicht sichtbar.
            Dim PiGesamtErfolg As Boolean = MeinGutachtenveranlasser.GutachterlicheFragestellungenSpeichern(oInContext, tabcFragestellung)
            If PiGesamtErfolg Then
                MsgBox("Das Speichern der Änderungen war erfolgreich.", MsgBoxStyle.Information, "Erfolg")
            Else
                MsgBox("Das Speichern der Änderungen war teilweise erfolgreich." & vbNewLine & _
                       "Der Gutachtenveranlasser konnte aktualisiert/angelegt werden." & vbNewLine & _
                       "Die dazugehörigen Fragestellungen konnten jedoch nicht aktualisiert/angelegt werden.", MsgBoxStyle.Critical, "Teilweiser Erfolg")
            End If
        Else
            MsgBox("Beim Speichern der Änderungen trat ein Fehler auf.", MsgBoxStyle.Exclamation, "Fehler")
        End If
        ' Reloading resets the selection and the status, so the edited record has to be selected
        ' again.
        BefuelleComboboxGutachtenveranlasser()
    End Sub

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Close()
    End Sub

    Private Sub frmGutachtenveranlasser_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim MeinGutachtenveranlasser As New cGutachtenveranlasser
    End Sub

    ''' <summary>
    ''' Called without a record, it shows the sample question on every tab. The tabs follow the
    ''' report types ordered by GutachtenartParagraph, whether or not a question is stored for each
    ''' one.
    ''' </summary>
    Public Sub BefuelleTabcFragestellung(Optional PiGutachtenveranlasser As ModelsBenutzer.Gutachtenveranlasser = Nothing)
        ' Clearing first means that after an early Return further down, the tab control stays
        ' empty rather than showing the tabs of the previous record.
        tabcFragestellung.TabPages.Clear()
        Dim PiGutachtenveranlasserId As Long
        Dim PiReadOnly As Boolean
        Dim liGutachtenveranlasserfragestellung As List(Of ModelsBenutzer.Gutachtenveranlasserfragestellung)
        Dim liGutachtenart As List(Of Models.Gutachtenart)
        Dim PiFragestellung As String
        If PiGutachtenveranlasser IsNot Nothing Then
            PiGutachtenveranlasserId = PiGutachtenveranlasser.GutachtenveranlasserId
            Using contextBenutzer As New ModelsBenutzer.ZalleVanBenutzerContext
                liGutachtenveranlasserfragestellung = contextBenutzer.Gutachtenveranlasserfragestellungs.Where(Function(g) g.GutachtenveranlasserId = PiGutachtenveranlasserId).ToList
                ' A body without stored questions gets the sample question on every tab.
                If liGutachtenveranlasserfragestellung.Count = 0 Then
                    MsgBox("Keine Fragestellung gefunden für den Gutachtenveranlasser " & PiGutachtenveranlasser.GutachtenveranlasserBezeichnung, MsgBoxStyle.Critical, "Fehler")
                End If
            End Using
        End If
        Using contextProgramm As New Models.ZalleVanProgrammContext
            ' The report types come from the program context, while the questions come from the
            ' user context. The two lists are matched only by GutachtenartId in the loop below.
            liGutachtenart = contextProgramm.Gutachtenenarts.OrderBy(Function(ga) ga.GutachtenartParagraph).ToList
            If liGutachtenart.Count = 0 Then
                MsgBox("Keine Gutachtenarten gefunden.", MsgBoxStyle.Critical, "Fehler")
                Return
            End If
        End Using

        ' PiReadOnly only marks whether a stored question was found for the current report type.
        ' It is never applied to the text box.
        PiReadOnly = False
        For Each Gutachtenart As Models.Gutachtenart In liGutachtenart
            If PiGutachtenveranlasser IsNot Nothing Then
                ' Reset for each report type so that a match from the previous type does not carry
                ' over.
                PiReadOnly = False
                For Each Gutachtenveranlasserfragestellung In liGutachtenveranlasserfragestellung
                    If Gutachtenveranlasserfragestellung.GutachtenartId = Gutachtenart.GutachtenartId Then
                        PiFragestellung = Gutachtenveranlasserfragestellung.GutachtenveranlasserFragestellungFragestellung
                        PiReadOnly = True
                        Exit For
                    End If
                Next
            End If
            ' Example: stored questions for GutachtenartId 1 and 3, with types 1, 2 and 3. Tabs 1
            ' and 3 show the stored text, and tab 2 gets "Musterfragestellung für §" plus its
            ' paragraph.
            If Not PiReadOnly Or IsNothing(PiGutachtenveranlasser) Then
                PiFragestellung = "Musterfragestellung für §" & Gutachtenart.GutachtenartParagraph
            End If
            Dim newTab As New TabPage()
            ' Haupttab
            tabcFragestellung.Controls.Add(newTab)
            Dim panel As String
            ' The tab, text box and label names all end in the paragraph. HandleDynamicTextbox
            ' relies on this suffix to find the label that belongs to a text box.
            panel = "tabpParagraph" & Gutachtenart.GutachtenartParagraph
            newTab.Name = panel
            newTab.Text = "Fragestellung §" & Gutachtenart.GutachtenartParagraph

            ' Textbox
            Dim txtFragestellung As New TextBox()
            newTab.Controls.Add(txtFragestellung)
            ' The tab width is set before the text box width is taken from it, leaving a 10-pixel
            ' margin on each side.
            newTab.Width = tabcFragestellung.Width

            txtFragestellung.Name = "txtFragestellungParagraph" & Gutachtenart.GutachtenartParagraph
            txtFragestellung.Text = PiFragestellung
            txtFragestellung.Multiline = True
            txtFragestellung.Width = newTab.Width - 20
            txtFragestellung.Height = 200
            txtFragestellung.Left = 10
            txtFragestellung.Top = 10
            txtFragestellung.ScrollBars = ScrollBars.Vertical

            Dim lblAnzahlZeichen As New Label()
            newTab.Controls.Add(lblAnzahlZeichen)
            lblAnzahlZeichen.Name = "lblZeichenUebrig" & Gutachtenart.GutachtenartParagraph
            ' Places the label 10 pixels below the 200-pixel text box.
            lblAnzahlZeichen.Top = txtFragestellung.Top + txtFragestellung.Height + 10
            lblAnzahlZeichen.Width = txtFragestellung.Width
            lblAnzahlZeichen.Height = 20
            lblAnzahlZeichen.Left = txtFragestellung.Left

            ' Subtraction binds tighter than &, so the count is computed before it is joined to
            ' the text. With 150 characters, the label reads "Zeichen übrig: 3850".
            lblAnzahlZeichen.Text = "Zeichen übrig: " & AnzahlZeichenMaximal - txtFragestellung.Text.Count
            ' The handler is attached only after the text is set, so filling the box here does not
            ' run it.
            AddHandler txtFragestellung.TextChanged, AddressOf HandleDynamicTextbox
        Next

    End Sub
    Private Sub HandleDynamicTextbox(sender As Object, e As EventArgs)
        Dim dynamicTextbox As TextBox = DirectCast(sender, TextBox)
        ' Removes the name prefix to recover the paragraph, for example
        ' "txtFragestellungParagraph12" becomes "12".
        Dim Paragraph As String = Replace(dynamicTextbox.Name, "txtFragestellungParagraph", "")

        ' The search is recursive because the label lives inside a tab page, not directly on the
        ' form. The first match is used.
        Dim lblAnzahlZeichen As Control() = Me.Controls.Find("lblZeichenUebrig" & Paragraph, True)
        Dim lblAnzahlZeichenLabel As Label = CType(lblAnzahlZeichen(0), Label)
        lblAnzahlZeichenLabel.Text = "Zeichen übrig: " & AnzahlZeichenMaximal - dynamicTextbox.Text.Count
    End Sub

End Class
