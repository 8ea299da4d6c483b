''' <summary>
''' Fills WinForms controls from form-field records in the program database and writes the user's
''' current input back to a table that holds one row per field. A control and its record are linked
''' only by name: record-to-control lookups walk the control tree, and control-to-record lookups
''' query by name, with -1 marking a field or value that was not found. BefuelleFormularObjektDialog
''' applies help text, standard text and font size, then dispatches on the control's exact type to a
''' filler that loads list items or the default value. A field's row must first be created by
''' BefuelleAktuellerDialoginhaltInitialDB before SetzeAktuellenDialoginhalt can save into it. Each
''' save stores either a value id or free text and clears the other, and the checked list fillers
''' read that stored text back to pre-check items.
''' </summary>
Public Class cDialog

    ''' <summary>
    ''' Runs the three common setters before the type dispatch, outside the Try, so their exceptions
    ''' reach the caller instead of the message box. Standard text is set first, so for a TextBox or
    ''' Label a non-null default value written by the type filler replaces it.
    ''' </summary>
    Public Sub BefuelleFormularObjektDialog(ByRef PiFormularObjektDialog As Control, ByRef PiFormularfeldDB As Models.Formularfeld)
        Dim loggen As New cLoggen

        BefuelleFormularObjektHilfetext(PiFormularObjektDialog, PiFormularfeldDB)
        BefuelleFormularObjektStandardtext(PiFormularObjektDialog, PiFormularfeldDB)
        BefuelleFormularObjektSchriftgroesse(PiFormularObjektDialog, PiFormularfeldDB)

        Try
            loggen.Loggen("Sind Werte für das Feld " & PiFormularfeldDB.FormularfeldName & " in der Datenbank enthalten?", , "Info")
            'Prüfen und setzen des aktuellen Inhalts anhand der Datenbank
            Select Case PiFormularObjektDialog.GetType
                Case GetType(ComboBox)
                    Call BefuelleCombobox(PiFormularObjektDialog, PiFormularfeldDB)

                Case GetType(CheckBox)
                    Call BefuelleCheckbox(PiFormularObjektDialog, PiFormularfeldDB)

                Case GetType(TextBox)
                    Call BefuelleFormularObjektPlatzhaltertext(PiFormularObjektDialog, PiFormularfeldDB)
                    Call BefuelleTextbox(PiFormularObjektDialog, PiFormularfeldDB)

                Case GetType(Label)
                    Call BefuelleLabel(PiFormularObjektDialog, PiFormularfeldDB)

                Case GetType(CheckedListBox)
                    Call BefuelleChecklistbox(PiFormularObjektDialog, PiFormularfeldDB)

            End Select

        Catch ex As Exception
            MsgBox("Fehler BefuelleFormularObjektDialog: " & ex.Message.ToString, vbExclamation, "Fehler")
            loggen.Loggen("Es waren KEINE Werte für das Feld " & PiFormularfeldDB.FormularfeldName & " in der Datenbank enthalten.", , "Info")
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Searches depth-first: a container's children are searched before the container's own name is
    ''' compared, and the first control whose Name equals the record's FormularfeldName is returned.
    ''' The comparison is case-sensitive, and Nothing means no match.
    ''' </summary>
    Public Function HoleFormularObjektDialog(ByVal PiFormularfeldDB As Models.Formularfeld, ByRef PiFormular As Form) As Object

        For Each uiElement As Control In PiFormular.Controls
            Dim UiElement_Kind As Control
            If uiElement.HasChildren = True Then
                UiElement_Kind = HoleFormularObjektDialog_Kind(PiFormularfeldDB, uiElement)
                If Not IsNothing(UiElement_Kind) Then
                    Return UiElement_Kind
                End If
            End If
            Try
                If uiElement.Name = PiFormularfeldDB.FormularfeldName Then
                    Return uiElement
                End If
            Catch ex As Exception
                Return Nothing
            End Try

        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Recursive helper for HoleFormularObjektDialog with the same order and matching rule, started
    ''' from a container rather than a form. A match found in a nested child is passed up through
    ''' every level.
    ''' </summary>
    Public Function HoleFormularObjektDialog_Kind(ByVal PiFormularfeldDB As Models.Formularfeld, ByRef PiElternElementDialog As Control) As Control

        For Each uiElement As Control In PiElternElementDialog.Controls
            Dim UiElement_Kind As Control
            If uiElement.HasChildren = True Then
                UiElement_Kind = HoleFormularObjektDialog_Kind(PiFormularfeldDB, uiElement)
                If Not IsNothing(UiElement_Kind) Then
                    Return UiElement_Kind
                End If
            End If
            Try
                If uiElement.Name = PiFormularfeldDB.FormularfeldName Then
                    Return uiElement
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Creates the row in aktuellerdialoginhalts that SetzeAktuellenDialoginhalt later updates.
    ''' Without that row, the later save only writes a log entry.
    ''' </summary>
    Public Sub BefuelleAktuellerDialoginhaltInitialDB(ByVal PiFormularfeld As Models.Formularfeld)

        Dim loggen As New cLoggen

        Using dbProgramm = New Models.ZalleVanProgrammContext
            'Prüfen ob EIN aktuellerDialoginhalt zum FormularfeldId existiert
            Dim anzahl = (From adi In dbProgramm.aktuellerdialoginhalts Where adi.FormularfeldId = PiFormularfeld.FormularfeldId).ToArray
            ' A row is created only when none exists yet, so a value saved earlier is not
            ' overwritten when a single field is filled again. A whole form starts from an emptied table.
            If anzahl.Count = 0 Then
                ' The new row points at the first value flagged as standard value (Iststandardwert
                ' = 1) and has no free text. If no value is flagged, both stay unset. The values
                ' are read from the passed entity's Formularfeldwerts collection, not queried
                ' through dbProgramm.
                Dim neuerDialoginhalt As New Models.Aktuellerdialoginhalt
                With neuerDialoginhalt
                    .FormularfeldId = PiFormularfeld.FormularfeldId
                    .FormularfeldName = PiFormularfeld.FormularfeldName

                    If PiFormularfeld.Formularfeldwerts.Count > 0 Then
                        For Each feldwert In PiFormularfeld.Formularfeldwerts
                            If feldwert.FormularfeldwertIststandardwert = 1 Then
                                .FormularfeldwertId = feldwert.FormularfeldwertId
                                .FormularfeldwertWert = Nothing
                                Exit For
                            End If
                        Next
                    End If

                End With
                dbProgramm.Add(neuerDialoginhalt)
                dbProgramm.SaveChanges()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Saves a control's current value into its aktuellerdialoginhalts row. The control name
    ''' resolves the field, the field id plus the value resolve a value id, and the row gets that id
    ''' if one was found or the raw text otherwise. Nothing is saved when the field is unknown or
    ''' when zero or several rows exist for it.
    ''' </summary>
    Public Sub SetzeAktuellenDialoginhalt(ByVal PiFormularObjektDialog As Control)

        Dim loggen As New cLoggen
        loggen.Loggen("PiFormularObjektDialog " & PiFormularObjektDialog.Name & " wurde übergeben.", , "Info")
        Dim FormularfeldWertDialog As String = Nothing

        'Wert des Dialogfeldes ermitteln
        FormularfeldWertDialog = HoleFormularfeldWertDialog(PiFormularObjektDialog)

        ' HoleFormularfeldDatenDB returns a record with FormularfeldId -1 when the upper-cased
        ' control name does not match exactly one field, and that sentinel stops the save here.
        Dim FormularfeldDB As Models.Formularfeld = HoleFormularfeldDatenDB(PiFormularObjektDialog)
        Dim FormularfeldIdDialog As Long = FormularfeldDB.FormularfeldId
        If FormularfeldIdDialog = -1 Then
            loggen.Loggen("Zum PiFormularObjektDialog " & PiFormularObjektDialog.Name & " konnte keine ID ermittelt werden.", , "Fehler")
            Exit Sub
        End If

        Dim FormularfeldwertIdDB As Integer
        'Prüfe, ob es im Dialog einen Inhalt vorhanden ist (Combobox)
        If PiFormularObjektDialog.GetType = GetType(ComboBox) Then
            If IsNothing(CType(PiFormularObjektDialog, ComboBox).SelectedItem) Then
                FormularfeldwertIdDB = -1
            Else
                Dim FormularfeldwertDB As Models.Formularfeldwert
                FormularfeldwertDB = CType(PiFormularObjektDialog, ComboBox).SelectedItem
                FormularfeldwertIdDB = FormularfeldwertDB.FormularfeldwertId
            End If
        Else
            ' Only checkboxes can resolve an id here. A checked box gives "True", which is matched
            ' case-insensitively against this field's value rows. Every other control type gets -1
            ' and is stored as text.
            FormularfeldwertIdDB = HoleFormularfeldwertIdDB(FormularfeldIdDialog, FormularfeldWertDialog, PiFormularObjektDialog.GetType)
        End If

        If FormularfeldwertIdDB = -1 Then
            'Keine ID gefunden, also ist der Wert als TEXT zu speichern
            loggen.Loggen("Zum gewählten DialogObjektWert vom DialogObjekt " & PiFormularObjektDialog.Name & " konnte keine ID ermittelt werden. Also wird der Text eingetragen.", , "Info")
            Using dbProgramm = New Models.ZalleVanProgrammContext
                ' Exactly one row per field is expected. A missing row or a duplicate row leaves
                ' the table unchanged.
                Dim Aktuell = (From adi In dbProgramm.aktuellerdialoginhalts Where adi.FormularfeldId = FormularfeldIdDialog).ToArray
                If Aktuell.Count = 1 Then
                    loggen.Loggen("Setzen und speichern des neuen Wertes für das Objekt " & PiFormularObjektDialog.Name, , "Info")
                    With Aktuell(0)
                        ' Clearing the id keeps the row from holding both a value id and free
                        ' text.
                        .FormularfeldwertId = Nothing
                        .FormularfeldwertWert = FormularfeldWertDialog
                    End With
                    dbProgramm.SaveChanges()

                Else
                    loggen.Loggen("Für das Objekt " & PiFormularObjektDialog.Name & " konnte kein Wert gesetzt werden, weil für das Objekt " & PiFormularObjektDialog.Name & " kein Eintrag in Tabelle aktuellerdialoginhalt gefunden werden konnte.", , "Info")
                End If
            End Using
        Else
            'ID gefunden, also ist der Wert als ID zu speichern
            loggen.Loggen("Zum DialogObjektWert " & FormularfeldWertDialog & " vom DialogObjekt " & PiFormularObjektDialog.Name & " konnte die ID ermittelt werden. Also wird die ID eingetragen.", , "Info")
            Using dbProgramm = New Models.ZalleVanProgrammContext
                Dim Aktuell() = (From adi In dbProgramm.aktuellerdialoginhalts Where adi.FormularfeldId = FormularfeldIdDialog).ToArray
                If Aktuell.Count = 1 Then
                    loggen.Loggen("Setzen und speichern des neuen Wertes für das Objekt " & PiFormularObjektDialog.Name, , "Info")
                    With Aktuell(0)
                        ' The id replaces any earlier text, which is cleared to Nothing.
                        .FormularfeldwertId = FormularfeldwertIdDB
                        .FormularfeldwertWert = Nothing
                    End With
                    dbProgramm.SaveChanges()
                Else
                    loggen.Loggen("Für das Objekt " & PiFormularObjektDialog.Name & " konnte kein Wert gesetzt werden, weil für das Objekt " & PiFormularObjektDialog.Name & " kein Eintrag in Tabelle aktuellerdialoginhalt gefunden werden konnte.", , "Info")
                End If
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Turns a control's state into the string stored as free text: "True" or "False" for a
    ''' CheckBox, the text for a TextBox or Label, and an entity id for three named comboboxes. A
    ''' CheckedListBox is converted by its name-specific helper, and an unlisted CheckedListBox name
    ''' ends without assignment, so the result is Nothing.
    ''' </summary>
    Public Function HoleFormularfeldWertDialog(ByRef PiFormularObjektDialog As Control) As String

        ' Both helpers are created for every call, although only the CheckedListBox branch uses
        ' them.
        Dim Diagnose As New cDiagnose
        Dim FahrerlaubnisKlassen As New cFahrerlaubnisKlassen

        Dim loggen As New cLoggen
        loggen.Loggen("Typ von " & PiFormularObjektDialog.Name & " ist " & PiFormularObjektDialog.GetType.ToString & ".", , "Info")

        Select Case PiFormularObjektDialog.GetType
            Case GetType(CheckBox)
                HoleFormularfeldWertDialog = CType(PiFormularObjektDialog, CheckBox).Checked.ToString

            Case GetType(ComboBox)
                If Not IsNothing(CType(PiFormularObjektDialog, ComboBox).SelectedItem) Then
                    ' These three comboboxes are bound to entities from the user database, so
                    ' their key is returned as a string. Other comboboxes fall back to the
                    ' selected item's ToString.
                    Select Case PiFormularObjektDialog.Name
                        Case "comBegutachtendeStelle"
                            HoleFormularfeldWertDialog = CType(CType(PiFormularObjektDialog, ComboBox).SelectedItem, ModelsBenutzer.Begutachtendestelle).BegutachtendestelleId.ToString

                        Case "comVorlage"
                            HoleFormularfeldWertDialog = CType(CType(PiFormularObjektDialog, ComboBox).SelectedItem, ModelsBenutzer.Vorlage).VorlageId.ToString

                        Case "comGutachtenVeranlasser"
                            HoleFormularfeldWertDialog = CType(CType(PiFormularObjektDialog, ComboBox).SelectedItem, ModelsBenutzer.Gutachtenveranlasser).GutachtenveranlasserId.ToString

                        Case Else
                            HoleFormularfeldWertDialog = CType(PiFormularObjektDialog, ComboBox).SelectedItem.ToString

                    End Select
                Else
                    HoleFormularfeldWertDialog = Nothing
                End If
            Case GetType(TextBox)
                If Not IsNothing(CType(PiFormularObjektDialog, TextBox).Text) Then
                    HoleFormularfeldWertDialog = CType(PiFormularObjektDialog, TextBox).Text
                Else
                    HoleFormularfeldWertDialog = Nothing
                End If

            Case GetType(Label)
                If Not IsNothing(CType(PiFormularObjektDialog, Label).Text) Then
                    HoleFormularfeldWertDialog = CType(PiFormularObjektDialog, Label).Text
                Else
                    HoleFormularfeldWertDialog = Nothing
                End If

            Case GetType(CheckedListBox)

                Select Case PiFormularObjektDialog.Name
                    Case "clbFahrerlaubnisKlassen"
                        HoleFormularfeldWertDialog = FahrerlaubnisKlassen.SetzeFahrerlaubnisKlassen(CType(PiFormularObjektDialog, CheckedListBox))

                    Case "clbDiagnosen"
                        HoleFormularfeldWertDialog = Diagnose.SetzeDiagnosen(CType(PiFormularObjektDialog, CheckedListBox))

                End Select

            Case Else
                loggen.Loggen("Typ von " & PiFormularObjektDialog.Name & " (" & PiFormularObjektDialog.GetType.ToString & ") ist (noch) nicht berücksichtigt.", , "Fehler")
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Returns the stored row for a control name, matched case-insensitively. When there is not
    ''' exactly one match, both ids are returned as -1 and the other members are left unset, which
    ''' callers treat as "no stored value".
    ''' </summary>
    Public Function HoleAktuellenDialogInhaltDB(ByVal PiFormularObjektDialogName As String) As cTools.sDialogInhalt

        Dim loggen As New cLoggen
        loggen.Loggen("Versuche für FormularObjekt(Dialog) " & PiFormularObjektDialogName & " den aktuell in der DB gespeicherten Wert zu ermitteln.", , "Info")

        Using dbProgramm = New Models.ZalleVanProgrammContext
            ' UCase on the argument and ToUpper on the column make "clbDiagnosen" and
            ' "CLBDIAGNOSEN" find the same row.
            Dim aktuell = (From a In dbProgramm.aktuellerdialoginhalts Where a.FormularfeldName.ToUpper = UCase(PiFormularObjektDialogName)).ToArray
            If aktuell.Count = 1 Then
                loggen.Loggen("Für FormularObjekt(Dialog) " & PiFormularObjektDialogName & " konnte der aktuell in der DB gespeicherten Wert ermittelt werden.", , "Info")
                Dim Output As cTools.sDialogInhalt
                Output.DialogfeldId = aktuell(0).FormularfeldId
                Output.DialogfeldName = aktuell(0).FormularfeldName
                ' The value id is converted to Integer to fit the structure, since the row may
                ' have had its id cleared by the text path of SetzeAktuellenDialoginhalt.
                Output.DialogfeldWertId = Convert.ToInt32(aktuell(0).FormularfeldwertId)
                Output.DialogfeldWertWert = aktuell(0).FormularfeldwertWert
                Return Output
            Else
                loggen.Loggen("Für FormularObjekt(Dialog) " & PiFormularObjektDialogName & " konnte KEIN aktuell in der DB gespeicherten Wert ermittelt werden.", , "Info")
                Dim Output As cTools.sDialogInhalt
                Output.DialogfeldId = -1
                Output.DialogfeldWertId = -1
                Return Output
            End If
        End Using

    End Function

    ''' <summary>
    ''' Looks up a field record by control name, ignoring case. When zero or several fields match,
    ''' it returns a new unsaved record with FormularfeldId -1 instead of Nothing, so callers can
    ''' read the id without a null check.
    ''' </summary>
    Public Function HoleFormularfeldDatenDB(ByRef PiFormularObjektDialog As Control) As Models.Formularfeld

        Dim FormularfeldName As String = UCase(PiFormularObjektDialog.Name)
        Using dbProgramm = New Models.ZalleVanProgrammContext
            Dim formularelemente = (From ff In dbProgramm.formularfelds Where ff.FormularfeldName.ToUpper = FormularfeldName).ToList
            If formularelemente.Count = 1 Then
                Return formularelemente(0)
            End If

            Dim formularfeld As New Models.Formularfeld
            With formularfeld
                .FormularfeldId = -1
            End With
            Return formularfeld
        End Using

    End Function

    ''' <summary>
    ''' Resolves a control value to the id of one of the field's value rows, case-insensitively.
    ''' Only the CheckBox type is looked up, and a result other than exactly one match gives -1,
    ''' which makes the caller store the text.
    ''' </summary>
    Public Function HoleFormularfeldwertIdDB(ByVal PiFormularfeldId As Integer, ByVal PiDialogObjektWert As String, ByVal PiFormularfeldTyp As Type) As Integer
        'Holt den Wert aus der Datenbank
        If PiFormularfeldTyp = GetType(CheckBox) Then
            Using dbProgramm = New Models.ZalleVanProgrammContext
                Dim formularelemente() = (From ffw In dbProgramm.formularfeldwerts Where ffw.FormularfeldId = PiFormularfeldId).Where(Function(ffw) ffw.FormularfeldwertWert.ToUpper = UCase(PiDialogObjektWert)).ToArray

                If formularelemente.Count = 1 Then
                    Return formularelemente(0).FormularfeldwertId
                Else
                    Return -1
                End If
            End Using
        Else
            'Für alle anderen Feldtypen IMMER -1 zurückgeben.
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Attaches the help text to the main form's shared tooltip. The condition uses VB string
    ''' equality, where Nothing equals "", so an empty or null help text leaves any existing tooltip
    ''' unchanged.
    ''' </summary>
    Public Sub BefuelleFormularObjektHilfetext(ByRef PiFormularObjekt As Control, ByRef PiFormularfeld As Models.Formularfeld)

        Dim loggen As New cLoggen

        If Not PiFormularfeld.FormularfeldHilfetext = "" Then
            loggen.Loggen("Hilfetext für Formularfeld " & PiFormularObjekt.Name & " ist vorhanden und wird auf """ & PiFormularfeld.FormularfeldHilfetext.ToString & """ gesetzt.", , "Info")
            frmHauptfenster.tt_tooltip.SetToolTip(PiFormularObjekt, PiFormularfeld.FormularfeldHilfetext)
        End If

    End Sub

    ''' <summary>
    ''' Overwrites the control's Text only when the record's standard text is neither empty nor
    ''' Nothing. Otherwise the designer text remains.
    ''' </summary>
    Public Sub BefuelleFormularObjektStandardtext(ByRef PiFormularObjekt As Control, ByRef PiFormularfeld As Models.Formularfeld)

        Dim loggen As New cLoggen

        If Not PiFormularfeld.FormularfeldStandardtext = "" Then
            loggen.Loggen("Standardtext für Formularfeld " & PiFormularObjekt.Name & " ist vorhanden und wird auf """ & PiFormularfeld.FormularfeldStandardtext & """ gesetzt.", , "Info")
            PiFormularObjekt.Text = PiFormularfeld.FormularfeldStandardtext

        End If

    End Sub

    ''' <summary>
    ''' Logs only whether placeholder text exists, and leaves the TextBox itself unchanged.
    ''' </summary>
    Public Sub BefuelleFormularObjektPlatzhaltertext(ByRef PiFormularObjekt As TextBox, ByRef PiFormularfeld As Models.Formularfeld)

        Dim loggen As New cLoggen

        If Not PiFormularfeld.FormularfeldPlatzhaltertext = "" Then
            loggen.Loggen("Platzhaltertext für Formularfeld " & PiFormularObjekt.Name & " ist vorhanden und wird auf """ & PiFormularfeld.FormularfeldPlatzhaltertext & """ gesetzt.", , "Info")

        End If

    End Sub

    ''' <summary>
    ''' Replaces the font with a new one of the same family at the stored size. CInt rounds to a
    ''' whole size, and style flags of the old font are not carried over because the constructor
    ''' used gives a regular font.
    ''' </summary>
    Public Sub BefuelleFormularObjektSchriftgroesse(ByRef PiFormularObjekt As Control, ByRef PiFormularfeld As Models.Formularfeld)

        Dim loggen As New cLoggen

        If Not IsNothing(PiFormularfeld.FormularfeldSchriftgroesse) Then
            loggen.Loggen("Schriftgröße für Formularfeld " & PiFormularObjekt.Name & " ist vorhanden und wird auf """ & PiFormularfeld.FormularfeldSchriftgroesse & """ gesetzt.", , "Info")
            PiFormularObjekt.Font = New Font(PiFormularObjekt.Font.Name, CInt(PiFormularfeld.FormularfeldSchriftgroesse))

        End If

    End Sub

    ''' <summary>
    ''' Named comboboxes are filled by their own classes from other tables. Every other combobox is
    ''' bound to this field's value rows through BefuelleComboboxStandard.
    ''' </summary>
    Public Sub BefuelleCombobox(ByRef PiFormularObjekt As ComboBox, ByRef PiFormularfeld As Models.Formularfeld)

        Select Case PiFormularObjekt.Name
            Case "comDiagnoseGruppe"
                Dim diagnose As New cDiagnose
                Call diagnose.BefuelleComboboxDiagnoseGruppe(PiFormularObjekt)
            Case "comBegutachtendeStelle"
                Dim be As New cBegutachtendeStelle
                Call be.BefuelleComboboxBegutachtendeStelle(PiFormularObjekt)
            Case "comGutachtenVeranlasser"
                Dim gv As New cGutachtenveranlasser
                Call gv.BefuelleComboboxGutachtenVeranlasser(PiFormularObjekt)
            Case "comVorlage"
                Dim vorlage As New cVorlage
                Call vorlage.BefuelleComboboxVorlage(PiFormularObjekt)
            Case Else
                Call BefuelleComboboxStandard(PiFormularObjekt)
        End Select

    End Sub

    ''' <summary>
    ''' Binds the combobox to the field's value rows, sorted by text, showing FormularfeldwertWert
    ''' and keying by FormularfeldwertId.
    ''' </summary>
    Public Sub BefuelleComboboxStandard(ByRef PiFormularObjekt As ComboBox)

        ' The data source is removed first because Items cannot be cleared while the list is
        ' data-bound.
        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        ' Nothing comes back when the field has no values, which leaves the combobox empty.
        Dim formularfeldwerte = LiesFormularfeldWerte(PiFormularObjekt)
        With PiFormularObjekt
            .DataSource = formularfeldwerte
            .DisplayMember = "FormularfeldwertWert"
            .ValueMember = "FormularfeldwertId"
        End With
        ' Binding normally selects the first item, so the selection is reset to leave nothing
        ' chosen until the user picks one.
        PiFormularObjekt.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' With PiSelectedItem 0 this returns all values of the control's field, sorted by text.
    ''' Otherwise it returns only the value with that id, and only if exactly one exists. Any empty
    ''' result, including a field id of -1 for an unknown control name, gives Nothing rather than an
    ''' empty list.
    ''' </summary>
    Public Function LiesFormularfeldWerte(ByRef PiFormularObjekt As ComboBox, Optional PiSelectedItem As Integer = 0) As List(Of Models.Formularfeldwert)

        Dim loggen As New cLoggen

        Dim FormularfeldId As Integer = HoleFormularObjektId(PiFormularObjekt)
        If PiSelectedItem = 0 Then
            Using dbProgramm = New Models.ZalleVanProgrammContext
                Dim formularfeldwerte = (From ffw In dbProgramm.formularfeldwerts Where ffw.FormularfeldId = FormularfeldId).OrderBy(Function(ffw) ffw.FormularfeldwertWert).ToList
                If formularfeldwerte.Count > 0 Then
                    loggen.Loggen("Die Werte für die Combobox " & PiFormularObjekt.Name & " konnten ermittelt werden.", , "Info")
                    Return formularfeldwerte
                Else
                    loggen.Loggen("Die Werte für die Combobox " & PiFormularObjekt.Name & " konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        Else
            Using dbProgramm = New Models.ZalleVanProgrammContext
                Dim formularfeldwerte = (From ffw In dbProgramm.formularfeldwerts Where ffw.FormularfeldId = FormularfeldId And ffw.FormularfeldwertId = PiSelectedItem).OrderBy(Function(ffw) ffw.FormularfeldwertWert).ToList
                If formularfeldwerte.Count = 1 Then
                    loggen.Loggen("Der Wert mit der ID " & PiSelectedItem & " konnte für die Combobox " & PiFormularObjekt.Name & " ermittelt werden.", , "Info")
                    Return formularfeldwerte
                Else
                    loggen.Loggen("Der Wert mit der ID " & PiSelectedItem & " konnte für die Combobox " & PiFormularObjekt.Name & " NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        End If
    End Function

    ''' <summary>
    ''' Sets the box from the first value flagged as standard value. Convert.ToBoolean accepts
    ''' "true" and "false" in any case and maps Nothing to False, while any other text throws into
    ''' the caller's Catch. With no flagged value, the designer state remains.
    ''' </summary>
    Public Sub BefuelleCheckbox(ByRef PiFormularObjekt As CheckBox, ByRef PiFormularfeld As Models.Formularfeld)

        For Each eintrag In PiFormularfeld.Formularfeldwerts
            If eintrag.FormularfeldwertIststandardwert = 1 Then
                PiFormularObjekt.Checked = Convert.ToBoolean(eintrag.FormularfeldwertWert)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every name currently takes the standard path, so this Select is only a place to add
    ''' name-specific fillers.
    ''' </summary>
    Public Sub BefuelleTextbox(ByRef PiFormularObjekt As TextBox, ByRef PiFormularfeld As Models.Formularfeld)

        Select Case PiFormularObjekt.Name
            Case Else
                Call BefuelleTextboxStandard(PiFormularObjekt, PiFormularfeld)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the first standard value into the TextBox. A flagged value that is Nothing keeps the
    ''' text set earlier from the standard text, and the loop still stops at that first flagged
    ''' value.
    ''' </summary>
    Public Sub BefuelleTextboxStandard(ByRef PiFormularObjekt As TextBox, ByRef PiFormularfeld As Models.Formularfeld)

        For Each eintrag In PiFormularfeld.Formularfeldwerts
            If eintrag.FormularfeldwertIststandardwert = 1 Then
                If Not IsNothing(eintrag.FormularfeldwertWert) Then
                    PiFormularObjekt.Text = eintrag.FormularfeldwertWert
                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the same rule as BefuelleTextboxStandard: the first flagged value wins, and a Nothing
    ''' value keeps the current text.
    ''' </summary>
    Public Sub BefuelleLabel(ByRef PiFormularObjekt As Label, ByRef PiFormularfeld As Models.Formularfeld)

        For Each eintrag In PiFormularfeld.Formularfeldwerts
            If eintrag.FormularfeldwertIststandardwert = 1 Then
                If Not IsNothing(eintrag.FormularfeldwertWert) Then
                    PiFormularObjekt.Text = eintrag.FormularfeldwertWert

                End If
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears the list, then fills it by name. The two named lists are bound to entity tables. Any
    ''' other list gets the raw value strings of the field in collection order, with nothing
    ''' pre-checked.
    ''' </summary>
    Public Sub BefuelleChecklistbox(ByRef PiFormularObjekt As CheckedListBox, ByRef PiFormularfeld As Models.Formularfeld)

        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Select Case PiFormularObjekt.Name
            Case "clbDiagnosen"
                Call BefuelleChecklistboxDiagnosen(PiFormularObjekt)
            Case "clbFahrerlaubnisKlassen"
                Call BefuelleChecklistboxFahrerlaubnisklassen(PiFormularObjekt)
            Case Else

                For Each eintrag In PiFormularfeld.Formularfeldwerts
                    PiFormularObjekt.Items.Add(eintrag.FormularfeldwertWert)
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Lists the diagnoses of the group selected in comDiagnoseGruppe, filtered by the sibling
    ''' txtSuchbegriff text, and pre-checks the ids stored for this list.
    ''' </summary>
    Public Sub BefuelleChecklistboxDiagnosen(ByRef PiFormularObjekt As CheckedListBox)

        Dim Diagnosegruppe As ModelsBenutzer.Diagnosegruppe
        Dim Diagnose As ModelsBenutzer.Diagnose
        Dim tools As New cTools

        Dim searchtext = ""
        Dim eltern = PiFormularObjekt.Parent
        ' Only the direct parent's controls are searched for the search box. If it is missing or
        ' blank, searchtext stays "", and because Contains("") is true, every diagnosis of the
        ' group matches.
        Dim suchbegriffcontrols = eltern.Controls.Find("txtSuchbegriff", False)
        If suchbegriffcontrols.Count = 1 Then
            If String.IsNullOrWhiteSpace(CType(suchbegriffcontrols(0), TextBox).Text) Then
                searchtext = ""
            Else
                searchtext = LCase(CType(suchbegriffcontrols(0), TextBox).Text)
            End If
        End If

        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Dim frm = tools.ErmittleForm(PiFormularObjekt)

        ' Unlike the search box, the group combobox is searched recursively across the whole
        ' enclosing form, and at least one match must exist.
        Dim dgControl = frm.Controls.Find("comDiagnoseGruppe", True)
        Diagnosegruppe = CType(dgControl(0), ComboBox).SelectedItem

        Dim DiagnosegruppeId As Integer
        ' With no group selected, group id 1 is used.
        If IsNothing(Diagnosegruppe) Then
            DiagnosegruppeId = 1
        Else
            DiagnosegruppeId = Diagnosegruppe.DiagnosegruppeId
        End If

        Using dbBenutzer = New ModelsBenutzer.ZalleVanBenutzerContext
            ' A diagnosis is kept when it belongs to the group and its name or its search terms
            ' contain the lower-cased search text. Both sides are lower-cased, so matching ignores
            ' case.
            Dim diagnosen = (From d In dbBenutzer.Diagnoses
                             Join dzdg In dbBenutzer.Diagnosezudiagnosegruppes On d.DiagnoseId Equals dzdg.DiagnoseId
                             Where dzdg.DiagnosegruppeId = DiagnosegruppeId _
                             AndAlso ((d.DiagnoseBezeichnung IsNot Nothing AndAlso d.DiagnoseBezeichnung.ToLower.Contains(searchtext)) _
                             Or (d.DiagnoseSuchbegriffe IsNot Nothing AndAlso d.DiagnoseSuchbegriffe.ToLower.Contains(searchtext)))
                             Select d).ToList

            If diagnosen.Count > 0 Then
                PiFormularObjekt.DataSource = diagnosen
                PiFormularObjekt.DisplayMember = "DiagnoseAnzeige"
                PiFormularObjekt.ValueMember = "DiagnoseId"

                'Vorbelegung
                Dim AktuellerInhalt As cTools.sDialogInhalt = HoleAktuellenDialogInhaltDB(PiFormularObjekt.Name)
                Dim DialogfeldWertWert = AktuellerInhalt.DialogfeldWertWert
                ' VB equality treats Nothing as "", so a missing or empty stored value skips
                ' pre-checking.
                If Not DialogfeldWertWert = "" Then
                    ' The stored text is expected to end with one separator. The last character is
                    ' dropped before splitting, so "12,40," becomes "12,40" and then the ids 12
                    ' and 40, each checked against every bound item.
                    Dim ausgewaehlt As String() = Split(Left(DialogfeldWertWert, Len(DialogfeldWertWert) - 1), ",")
                    Dim ausgewaehltZahl As Integer
                    For Each element In ausgewaehlt
                        ausgewaehltZahl = element
                        For i = 0 To PiFormularObjekt.Items.Count - 1
                            Diagnose = PiFormularObjekt.Items(i)
                            If Diagnose.DiagnoseId = ausgewaehltZahl Then PiFormularObjekt.SetItemChecked(i, True)
                        Next
                    Next
                End If
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Binds all driving licence classes sorted by name, then pre-checks them from the stored text
    ''' exactly as the diagnoses list does. For example, a stored "2,5," checks the classes with ids
    ''' 2 and 5.
    ''' </summary>
    Public Sub BefuelleChecklistboxFahrerlaubnisklassen(ByRef PiFormularObjekt As CheckedListBox)

        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Dim Fahrerlaubnisklasse As Models.Fahrerlaubnisklasse
        Using dbProgramm = New Models.ZalleVanProgrammContext
            Dim fs = (From f In dbProgramm.fahrerlaubnisklasses Order By f.FahrerlaubnisklasseBezeichnung).ToList
            If fs.Count > 0 Then
                PiFormularObjekt.DataSource = fs
                PiFormularObjekt.DisplayMember = "FahrerlaubnisklasseBezeichnung"
                PiFormularObjekt.ValueMember = "FahrerlaubnisklasseId"

                'Vorbelegung
                Dim AktuellerInhalt As cTools.sDialogInhalt = HoleAktuellenDialogInhaltDB(PiFormularObjekt.Name)
                Dim DialogfeldWertWert = AktuellerInhalt.DialogfeldWertWert
                If Not DialogfeldWertWert = "" Then
                    Dim ausgewaehlt As String() = Split(Left(DialogfeldWertWert, Len(DialogfeldWertWert) - 1), ",")
                    For Each element In ausgewaehlt
                        For i = 0 To PiFormularObjekt.Items.Count - 1
                            Fahrerlaubnisklasse = PiFormularObjekt.Items(i)
                            ' CInt throws for an element that is not numeric. An empty element,
                            ' which would come from a doubled comma, fails the same way.
                            If Fahrerlaubnisklasse.FahrerlaubnisklasseId = CInt(element) Then PiFormularObjekt.SetItemChecked(i, True)
                        Next
                    Next
                End If


            End If
        End Using

    End Sub

    ''' <summary>
    ''' Finds the field's name by id, then searches the main form recursively and returns the type
    ''' of the first control with that name. When the id does not match exactly one field, the
    ''' function ends without Return and yields Nothing.
    ''' </summary>
    Public Function HoleFormularObjektTyp(ByVal PiFormularObjektId As Integer) As Type

        Using dbProgramm = New Models.ZalleVanProgrammContext
            Dim formularelemente = (From ff In dbProgramm.formularfelds Where ff.FormularfeldId = PiFormularObjektId).ToArray
            If formularelemente.Count = 1 Then
                Dim ffe() = ValdaRex_statisch.frmHauptfenster.Controls.Find(formularelemente(0).FormularfeldName, True)
                Return ffe(0).GetType
            End If
        End Using

    End Function

    ''' <summary>
    ''' Finds a value row of the field whose text matches ignoring case. Returns the first match if
    ''' several exist, and Nothing if none.
    ''' </summary>
    Public Function HoleFormularfeldWertDB(ByVal PiFormularfeld As Models.Formularfeld, ByVal PiFormularfeldWert As String) As Models.Formularfeldwert

        Dim loggen As New cLoggen
        Dim FormularfeldId As Integer = PiFormularfeld.FormularfeldId

        Using dbProgramm = New Models.ZalleVanProgrammContext
            Dim formularfeldwerte = (From ffw In dbProgramm.formularfeldwerts Where ffw.FormularfeldId = FormularfeldId And ffw.FormularfeldwertWert.ToUpper = UCase(PiFormularfeldWert)).ToArray
            If formularfeldwerte.Count = 0 Then
                loggen.Loggen("Es konnte keine FormularfeldwertId gefunden werden zum Formularfeld " & PiFormularfeld.FormularfeldName & " mit der ID=" & PiFormularfeld.FormularfeldId & " und dem Wert=" & PiFormularfeldWert, , "Fehler")
                Return Nothing
            Else
                loggen.Loggen("Es konnte eine FormularfeldwertId gefunden werden zum Formularfeld " & PiFormularfeld.FormularfeldName & " mit der ID=" & PiFormularfeld.FormularfeldId & " und dem Wert=" & PiFormularfeldWert, , "Info")
                Return formularfeldwerte(0)
            End If
        End Using

    End Function

    ''' <summary>
    ''' Returns the id of the first field whose name equals the control name as stored, without the
    ''' upper-casing used by HoleFormularfeldDatenDB. Returns -1 when no field matches, which
    ''' LiesFormularfeldWerte then passes into its query unchanged.
    ''' </summary>
    Public Function HoleFormularObjektId(ByRef PiFormularObjekt As Control) As Integer

        Dim loggen As New cLoggen
        Dim PiName As String = PiFormularObjekt.Name
        loggen.Loggen("Es wird die ID des Objektes " & PiName, , "Info")
        Using dbprogramm = New Models.ZalleVanProgrammContext
            Dim formularfeld = (From ff In dbprogramm.formularfelds Where ff.FormularfeldName = PiName).ToArray
            If formularfeld.Count = 0 Then
                loggen.Loggen("Die ID des Objektes " & PiName & " konnte nicht gefunden werden.", , "Fehler")
                Return -1
            Else
                loggen.Loggen("Die ID des Objektes " & PiName & " ist " & formularfeld(0).FormularfeldId, , "Info")
                Return formularfeld(0).FormularfeldId
            End If
        End Using

    End Function

End Class
