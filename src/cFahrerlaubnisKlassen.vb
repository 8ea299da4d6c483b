' Handles the driving-licence class selection in a CheckedListBox on a WinForms form. It toggles
' the "sonstige Fahrerlaubnisklassen" free-text field and saves the checked class IDs as a
' comma-terminated string in an Aktuellerdialoginhalt row through ZalleVanProgrammContext. It then
' rebuilds the label text from what was saved. AktualisiereAktuellerDialogInhalt runs
' SetzeAktuellenDialoginhalt, which saves first and then calls SetzeFahrerlaubnisKlassenLabel,
' which reads the stored values back. The class named in cProgrammParameter.FzF ticks
' cbxFahrgastBefoerderung and appears in the label only as a suffix. Controls are found by name,
' so the form must contain them.
Imports ValdaRex_statisch.Models

Public Class cFahrerlaubnisKlassen

#Region "Variablendeklaration"
    ''' <summary>
    ''' Created once in the constructor and used by every method for logging.
    ''' </summary>
    Private Log As cLoggen
#End Region

#Region "Construktor"
    Public Sub New()
        Try
            Log = New cLoggen
        Catch ex As Exception
            MsgBox($"Bei der Deklaration der Variablen in {Me.GetType.Name} ist etwas schief gegangen. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}")
        End Try

    End Sub

#End Region

#Region "Methoden"
    ''' <summary>
    ''' Joins the text of the checked items with ", ". In place of the "sonstige" item it inserts
    ''' the free text, with no separator after it. Example: "B", "C" and "sonstige" with the text
    ''' "T" give "B, C, T".
    ''' </summary>
    Public Function SetzeFahrerlaubnisKlassen(ByRef PiFahrerlaubnisKlassenCheckedlistbox As CheckedListBox) As String
        Dim strFahrerlaubnisKlassen As String = ""
        Dim objTools As New cTools
        Dim bolSonstigeVorhanden As Boolean = False
        Dim objForm As Form
        Dim arrControls() As Control

        Log.Loggen("SetzeFahrerlaubnisKlassen", Nothing, "Info")

        'Ist die Option "Sonstige Fahrerlaubnisklassen" gewählt?
        If PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems.Count > 0 Then
            ' This first pass only decides whether the free-text field should be visible.
            For i = 0 To PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems.Count - 1
                If PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems(i).ToString = "sonstige Fahrerlaubnisklassen" Then
                    bolSonstigeVorhanden = True
                    Exit For
                End If
            Next
        End If

        'Freitextfeld für Sonstige Fahrerlaubnisklassen eingeben
        objForm = objTools.ErmittleForm(PiFahrerlaubnisKlassenCheckedlistbox)
        ' Find with True also searches nested containers; index 0 assumes that exactly this
        ' control exists on the form.
        arrControls = objForm.Controls.Find("txtFahrerlaubnisKlassenSonstige", True)

        arrControls(0).Visible = bolSonstigeVorhanden


        ' Fahrerlaubnis eingeben
        If PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems.Count > 0 Then

            For i = 0 To PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems.Count - 1

                If PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems(i).ToString = "sonstige Fahrerlaubnisklassen" Then
                    ' The Controls indexer searches only the form's direct children, unlike the
                    ' recursive Find used above.
                    strFahrerlaubnisKlassen = strFahrerlaubnisKlassen & objForm.Controls("txtFahrerlaubnisKlassenSonstige").Text
                Else
                    strFahrerlaubnisKlassen = strFahrerlaubnisKlassen & PiFahrerlaubnisKlassenCheckedlistbox.CheckedItems(i).ToString & ", "
                End If
            Next

            'Letztes Komma entfernen, sofern vorhanden
            If Microsoft.VisualBasic.Right(strFahrerlaubnisKlassen, 2) = ", " Then strFahrerlaubnisKlassen = Microsoft.VisualBasic.Left(strFahrerlaubnisKlassen, Microsoft.VisualBasic.Len(strFahrerlaubnisKlassen) - 2)

        End If

        ' Returns an empty string when nothing is checked.
        Return strFahrerlaubnisKlassen

    End Function


#Region "Überladene Methode"
    ''' <summary>
    ''' Public entry point; all the work happens in the private SetzeAktuellenDialoginhalt.
    ''' </summary>
    Public Sub AktualisiereAktuellerDialogInhalt(ByRef PiCheckedListboxFahrerlaubnisKlassen As CheckedListBox)

        SetzeAktuellenDialoginhalt(PiCheckedListboxFahrerlaubnisKlassen)

    End Sub

    Private Sub SetzeAktuellenDialoginhalt(ByRef PiCheckedListboxFahrerlaubnisKlassen As CheckedListBox)
        Dim objTools As New cTools
        Dim objProgParam As New cProgrammParameter
        Dim objDialog As New cDialog
        Dim strFahrerlaubnisklassen As String = ""
        Dim intDialogId As Integer
        Dim objForm As Form
        Dim arrControls() As Control

        ' This ID selects the Aktuellerdialoginhalt row that receives the saved selection.
        intDialogId = objDialog.HoleFormularObjektId(PiCheckedListboxFahrerlaubnisKlassen)
        objForm = objTools.ErmittleForm(PiCheckedListboxFahrerlaubnisKlassen)


        'Checkbox zunächst zurück setzen
        arrControls = objForm.Controls.Find("cbxFahrgastBefoerderung", True)
        ' The checkbox is reset first so that it ends up ticked only if the loop below finds the
        ' FzF class checked.
        DirectCast(arrControls(0), CheckBox).Checked = False

        Using context As New ZalleVanProgrammContext

            Dim aktDialogFahrerlaubnis() = (From adi In context.Aktuellerdialoginhalts
                                            Where adi.FormularfeldId = intDialogId).ToArray

            ' Without a stored row, nothing is saved and the label is not rebuilt.
            If aktDialogFahrerlaubnis.Count = 0 Then
                Log.Loggen($"Der Eintrag für {PiCheckedListboxFahrerlaubnisKlassen.Name} konnte nicht gefunden werden.", , "Fehler")
                Exit Sub
            End If

            ' Each item is cast to Fahrerlaubnisklasse, so the list must be filled with such
            ' objects; IndexOf returns the first matching item.
            For Each Moeglichkeit In PiCheckedListboxFahrerlaubnisKlassen.Items
                If DirectCast(Moeglichkeit, Fahrerlaubnisklasse).FahrerlaubnisklasseBezeichnung = "sonstige Fahrerlaubnisklassen" Then
                    If PiCheckedListboxFahrerlaubnisKlassen.GetItemChecked(PiCheckedListboxFahrerlaubnisKlassen.Items.IndexOf(Moeglichkeit)) Then

                        arrControls = objForm.Controls.Find("txtFahrerlaubnisKlassenSonstige", True)
                        arrControls(0).Visible = True
                    Else

                        arrControls = objForm.Controls.Find("txtFahrerlaubnisKlassenSonstige", True)
                        arrControls(0).Visible = False
                        arrControls(0).Text = ""
                        ' The text is cleared before this call so that old free text does not stay
                        ' in the field after "sonstige" is unchecked.
                        objTools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(arrControls(0))

                    End If
                Else
                    If PiCheckedListboxFahrerlaubnisKlassen.GetItemChecked(PiCheckedListboxFahrerlaubnisKlassen.Items.IndexOf(Moeglichkeit)) Then
                        ' Each ID is followed by a comma, so IDs 3 and 7 are stored as "3,7,". The
                        ' label method relies on that final comma when it drops the last
                        ' character.
                        strFahrerlaubnisklassen = strFahrerlaubnisklassen & DirectCast(Moeglichkeit, Fahrerlaubnisklasse).FahrerlaubnisklasseId & ","

                        ' The FzF class is stored like any other ID but also ticks the
                        ' passenger-transport checkbox.
                        If DirectCast(Moeglichkeit, Fahrerlaubnisklasse).FahrerlaubnisklasseBezeichnung = objProgParam.FzF Then

                            'Das Checkbox entsprechend anklicken
                            arrControls = objForm.Controls.Find("cbxFahrgastBefoerderung", True)
                            DirectCast(arrControls(0), CheckBox).Checked = True

                        End If
                    End If
                End If

            Next

            'Aktuellen Dialoginhalt speichern
            aktDialogFahrerlaubnis(0).FormularfeldwertWert = strFahrerlaubnisklassen
            ' The changes must be saved before the label is built, because
            ' SetzeFahrerlaubnisKlassenLabel reads the value back through its own new context.
            context.SaveChanges()

            'Textmarke eintragen
            arrControls = objForm.Controls.Find("lblFahrerlaubnisKlassen", True)
            ' The label shows class names, while the stored value holds only IDs.
            arrControls(0).Text = SetzeFahrerlaubnisKlassenLabel(PiCheckedListboxFahrerlaubnisKlassen)

        End Using

    End Sub
#End Region

    ''' <summary>
    ''' Builds the label from the stored values, not from the list box's current state. It finds the
    ''' row by the list box Name, maps each ID to its Bezeichnung and appends the stored free text.
    ''' The FzF class becomes a suffix.
    ''' </summary>
    Public Function SetzeFahrerlaubnisKlassenLabel(ByRef PiCheckedListbox As CheckedListBox) As String
        Dim strFahrerlaubnisKlassen As String = ""
        Dim objProgParam = New cProgrammParameter
        Dim strListbox As String = PiCheckedListbox.Name
        Dim bolFZF = False
        Dim arrAkuDiaInhFahrerlaubnis() As Aktuellerdialoginhalt
        Dim arrFahrerlaubnisKlassen() As String

        Using context As New ZalleVanProgrammContext

            ' Zunächst die gespeicherten Fahrerlaubnisklassen holen
            arrAkuDiaInhFahrerlaubnis = (From adi In context.Aktuellerdialoginhalts
                                         Where adi.FormularfeldName = strListbox).ToArray


            ' Needs exactly one row. Otherwise it returns "".
            If arrAkuDiaInhFahrerlaubnis.Count <> 1 Then
                Log.Loggen($"Es konnte kein oder kein eindeutiger Wert für {strListbox} ermittelt werden.", , "Fehler")
                Return ""
            End If

            ' An empty stored value means no classes. Otherwise the trailing comma is dropped
            ' before splitting, so "3,7," becomes "3,7" and then {"3","7"}.
            If arrAkuDiaInhFahrerlaubnis(0).FormularfeldwertWert = "" Then
                arrFahrerlaubnisKlassen = New String() {}
            Else
                arrFahrerlaubnisKlassen = Microsoft.VisualBasic.Split(Microsoft.VisualBasic.Left(arrAkuDiaInhFahrerlaubnis(0).FormularfeldwertWert, Microsoft.VisualBasic.Len(arrAkuDiaInhFahrerlaubnis(0).FormularfeldwertWert) - 1), ",")
            End If

            'Nun die Bezeichnungen der einzelnen Fahrerlaubnisklassen ermitteln
            For Each Fahrerlaubnisklasse In arrFahrerlaubnisKlassen

                ' CInt throws on a non-numeric part; an ID that is not found exactly once is
                ' skipped without a message.
                Dim arrFahrerlaubnis() = (From fk In context.Fahrerlaubnisklasses
                                          Where fk.FahrerlaubnisklasseId = CInt(Fahrerlaubnisklasse)).ToArray

                If arrFahrerlaubnis.Count = 1 Then
                    If arrFahrerlaubnis(0).FahrerlaubnisklasseBezeichnung = objProgParam.FzF Then
                        bolFZF = True
                    Else
                        strFahrerlaubnisKlassen = strFahrerlaubnisKlassen & arrFahrerlaubnis(0).FahrerlaubnisklasseBezeichnung & ", "
                    End If

                End If
            Next

            ' The free text comes from its own stored row, found by the text box name.
            Dim arrSonstigeFahrerlaubnisklassne() = (From adi In context.Aktuellerdialoginhalts
                                                     Where adi.FormularfeldName = "txtFahrerlaubnisKlassenSonstige").ToArray

            ' The free text follows the trailing ", " of the classes, so "B" plus "T" gives "B,
            ' T".
            If arrSonstigeFahrerlaubnisklassne.Count = 1 AndAlso arrSonstigeFahrerlaubnisklassne(0).FormularfeldwertWert <> "" Then
                strFahrerlaubnisKlassen = strFahrerlaubnisKlassen & arrSonstigeFahrerlaubnisklassne(0).FormularfeldwertWert
            End If

        End Using

        'Letztes Komma entfernen, sofern vorhanden
        If Microsoft.VisualBasic.Right(strFahrerlaubnisKlassen, 2) = ", " Then
            ' A trailing ", " remains only when no free text was appended, e.g. "B, C, " becomes
            ' "B, C".
            strFahrerlaubnisKlassen = Microsoft.VisualBasic.Left(strFahrerlaubnisKlassen, Microsoft.VisualBasic.Len(strFahrerlaubnisKlassen) - 2)
        End If


        ' With B, C and the FzF class checked, the result is "B, C (+" followed by
        ' objProgParam.FzF and ")".
        If bolFZF = True Then strFahrerlaubnisKlassen = strFahrerlaubnisKlassen & " (+" & objProgParam.FzF & ")"

        Return strFahrerlaubnisKlassen
    End Function
#End Region

End Class
