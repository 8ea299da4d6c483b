' Manages document templates: their database records, the template files in the template folder,
' and the state of the template maintenance form. Records are read, checked for duplicate names,
' saved and deleted through the user database context, while template categories (Gutachtenart)
' and the remembered dialog selection use the program database context. File handling is split
' into two steps that share the private QuellpfadDatei. VorlagenDateiSuchen lets the user pick a
' file and remembers its full path if the file lies outside the template folder.
' VorlagenDateiKopieren later copies it in and clears the path, and SetzeStatus also clears it
' whenever the form changes mode. The combo box fill methods bind lists of records, so selected
' items are entity objects rather than plain strings.
Imports ValdaRex_statisch.Models

Public Class cVorlage
    ''' <summary>
    ''' Used only by SetzeAktuellenDialoginhalt to look up the database form field that belongs to a
    ''' combo box.
    ''' </summary>
    Private MeinDialog As cDialog

    'Variable übernimmt den Normalen Pfad der aufgerufenen Gutachtenvorlage
    Private strQuellpfadDatei As String

    Private Log As cLoggen
    ''' <summary>
    ''' Supplies PfadGutachtenvorlagen, the template folder that every file path in this class is
    ''' built from by plain string concatenation.
    ''' </summary>
    Private ProgrammParameter As cProgrammParameter

    ''' <summary>
    ''' If any of these constructor calls throws, the error is only shown in a message box, and the
    ''' fields not yet assigned stay Nothing.
    ''' </summary>
    Public Sub New()
        Try
            Log = New cLoggen
            ProgrammParameter = New cProgrammParameter

            MeinDialog = New cDialog

        Catch ex As Exception
            MsgBox($"Bei der Deklaration der Variablen in {Me.GetType.Name} ist etwas schief gegangen. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}")
        End Try
    End Sub

    'Variable übernimmt den Normalen Pfad der aufgerufenen Gutachtenvorlage
    Private Property QuellpfadDatei As String
        Get
            Return strQuellpfadDatei
        End Get
        Set(value As String)
            strQuellpfadDatei = value
        End Set
    End Property

    ''' <summary>
    ''' A PiSelectedItem of 0 means all templates of every category, sorted by name. Any other value
    ''' is treated as a VorlageId and yields at most that one record. When nothing is found, the
    ''' method returns Nothing rather than an empty list, so a combo box bound to the result gets a
    ''' null DataSource.
    ''' </summary>
    Public Function LiesVorlagen(Optional PiSelectedItem As Integer = 0) As List(Of ModelsBenutzer.Vorlage)
        Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
            If PiSelectedItem = 0 Then
                Dim Vorlagen = (From v In DB.Vorlages
                                Select v
                                Order By v.VorlageBezeichnung).ToList

                If Vorlagen.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten ermittelt werden.")
                    Return Vorlagen
                Else
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten NICHT ermittelt werden. Ggf. wurde der gewählten Gutachtenart noch keine Vorlage zugeordnet?", , "Fehler")
                    Return Nothing
                End If
            Else
                Dim Vorlagen = (From v In DB.Vorlages
                                Where v.VorlageId = PiSelectedItem
                                Select v).ToList
                ' Only a result of exactly one record counts as success. For example, asking for
                ' ID 7 when no record has that ID returns Nothing.
                If Vorlagen.Count = 1 Then
                    Log.Loggen($"Der Wert mit der ID {PiSelectedItem} konnte für die Combobox comVorlage ermittelt werden.")

                    Return Vorlagen
                Else
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same 0-or-ID convention as the overload above, but restricted to one category. A call with a
    ''' single Long argument, as in BefuelleComboboxVorlage, binds to this overload.
    ''' </summary>
    Public Function LiesVorlagen(ByVal PiGutachtenArtId As Long, Optional PiSelectedItem As Integer = 0) As List(Of ModelsBenutzer.Vorlage)
        If PiSelectedItem = 0 Then
            Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
                Dim Vorlagen = (From v In DB.Vorlages
                                Where v.GutachtenartId = PiGutachtenArtId
                                Select v
                                Order By v.VorlageBezeichnung).ToList

                If Vorlagen.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten ermittelt werden.")
                    Return Vorlagen
                Else
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten NICHT ermittelt werden. Ggf. wurde der gewählten Gutachtenart noch keine Vorlage zugeordnet?", , "Fehler")
                    Return Nothing
                End If
            End Using
        Else
            Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
                ' Both conditions must hold, so the ID of a template that belongs to another
                ' category gives Nothing, not that template.
                Dim Vorlagen = (From v In DB.Vorlages
                                Where v.VorlageId = PiSelectedItem _
                                And v.GutachtenartId = PiGutachtenArtId
                                Select v).ToList
                If Vorlagen.Count = 1 Then
                    Log.Loggen($"Der Wert mit der ID {PiSelectedItem} konnte für die Combobox comVorlage ermittelt werden.")
                    Return Vorlagen
                Else
                    Log.Loggen("Die Werte für die Combobox comVorlage konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        End If
    End Function

    ''' <summary>
    ''' Switches frmVorlagen between four modes by enabling, hiding and resetting its controls.
    ''' Clearing QuellpfadDatei first means a file picked before the mode change is never copied by
    ''' a later VorlagenDateiKopieren.
    ''' </summary>
    Public Sub SetzeStatus(ByVal PiStatus As String)
        QuellpfadDatei = ""
        Select Case PiStatus
            Case "neu" 'Vorbereiten eines neuen Eintrags. Alle Details-Felder werden gelöscht und die Auswahl der Gutachtenart wird ermöglicht
                frmVorlagen.grpDetails.Visible = True

                frmVorlagen.btnBearbeiten.Enabled = False
                frmVorlagen.btnLoeschen.Enabled = False
                frmVorlagen.btnNeu.Enabled = False
                frmVorlagen.btnTextmarkenPruefen.Enabled = False
                frmVorlagen.comVorlage.Enabled = False
                ' An index of -1 leaves the combo box with no selection, so no existing template
                ' stays displayed while a new one is entered.
                frmVorlagen.comVorlage.SelectedIndex = -1
                frmVorlagen.comGutachtenart.Enabled = True
                frmVorlagen.comGutachtenart.SelectedIndex = -1
                frmVorlagen.txtBezeichnung.Text = ""
                frmVorlagen.txtDateiname.Text = ""

                frmVorlagen.grpDetails.Text = "Neue Vorlage hinzufügen"

                frmVorlagen.lblDetails.Text = ""

            Case "bearbeiten" 'Der vorhandene Eintrag wird bearbeitet.
                frmVorlagen.grpDetails.Visible = True

                frmVorlagen.btnBearbeiten.Enabled = False
                frmVorlagen.btnLoeschen.Enabled = False
                frmVorlagen.btnNeu.Enabled = False
                frmVorlagen.btnTextmarkenPruefen.Enabled = False
                frmVorlagen.comVorlage.Enabled = False
                ' Unlike "neu", this keeps the current selections and text fields, so the details
                ' of the chosen template remain for editing.
                frmVorlagen.comGutachtenart.Enabled = True

                frmVorlagen.grpDetails.Text = "Vorlage bearbeiten"

            Case "neue_auswahl" 'Eine neue Vorlage wird in der Combobox comVorlage ausgewählt. GruppeDetails wird unsichtbar.
                frmVorlagen.grpDetails.Visible = False
                frmVorlagen.btnLoeschen.Enabled = True
                frmVorlagen.btnBearbeiten.Enabled = True
                frmVorlagen.btnNeu.Enabled = True
                frmVorlagen.btnTextmarkenPruefen.Enabled = True
                frmVorlagen.comVorlage.Enabled = True

            Case "initial" 'Zu startzustand. GruppeDetails wird unsichtbar.
                frmVorlagen.grpDetails.Visible = False
                frmVorlagen.btnBearbeiten.Enabled = False
                frmVorlagen.btnLoeschen.Enabled = False
                frmVorlagen.btnNeu.Enabled = True
                frmVorlagen.btnTextmarkenPruefen.Enabled = False

                frmVorlagen.comVorlage.Enabled = True
                frmVorlagen.comVorlage.SelectedIndex = -1

                frmVorlagen.lblDetails.Text = ""

            ' Any other status string only shows a message box. The controls keep their current
            ' state, but QuellpfadDatei has already been cleared.
            Case Else
                MsgBox("Nix")
        End Select
    End Sub

    ''' <summary>
    ''' A VorlageId equal to Nothing, which for a numeric ID compares as 0, inserts a new record
    ''' from three copied fields. Any other ID updates the matching record. Returns False only when
    ''' the ID is not found; exceptions from SaveChanges are not caught here.
    ''' </summary>
    Public Function EintragSpeichern(ByVal PiEintrag As ModelsBenutzer.Vorlage) As Boolean
        Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
            If PiEintrag.VorlageId = Nothing Then
                'Datensatz neu anlegen
                Dim Vorlage As New ModelsBenutzer.Vorlage
                With Vorlage
                    .VorlageBezeichnung = PiEintrag.VorlageBezeichnung
                    .VorlageDateiname = PiEintrag.VorlageDateiname
                    .GutachtenartId = PiEintrag.GutachtenartId
                End With
                DB.Add(Vorlage)
                DB.SaveChanges()
                Return True
            Else
                'Datensatz aktualisieren
                Dim Vorlagen = (From v In DB.Vorlages
                                Where v.VorlageId = PiEintrag.VorlageId
                                Select v).ToArray

                If Vorlagen.Count = 1 Then
                    Log.Loggen($"Die Vorlage mit der ID {PiEintrag.VorlageId} konnte gefunden werden. Ihre Daten werden nun aktualisiert.")

                    ' The record comes from the same context's query and is tracked, so changing
                    ' its properties is enough for SaveChanges to write an update.
                    Vorlagen(0).VorlageDateiname = PiEintrag.VorlageDateiname
                    Vorlagen(0).VorlageBezeichnung = PiEintrag.VorlageBezeichnung
                    Vorlagen(0).GutachtenartId = PiEintrag.GutachtenartId
                    DB.SaveChanges()

                    Return True
                Else
                    Log.Loggen($"Die Vorlage mit der ID {PiEintrag.VorlageId} konnte NICHT gefunden werden.", , "Fehler")
                    Return False
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' Existence is checked in the first context, and the deletion runs in a second one. There, a
    ''' new object carrying only the ID is passed to Remove, which starts tracking it as deleted, so
    ''' SaveChanges deletes the row by its key without loading it again.
    ''' </summary>
    Public Function EintragLoeschen(ByVal PiEintrag As ModelsBenutzer.Vorlage) As Boolean
        Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
            Dim Vorlagen = (From v In DB.Vorlages
                            Where v.VorlageId = PiEintrag.VorlageId
                            Select v).ToArray

            If Vorlagen.Count = 1 Then
                Log.Loggen($"Die Vorlage mit der ID {PiEintrag.VorlageId} konnte gefunden werden. Sie wird nun gelöscht.")
                Using db2 As New ModelsBenutzer.ZalleVanBenutzerContext
                    db2.Vorlages.Remove(New ModelsBenutzer.Vorlage With {.VorlageId = PiEintrag.VorlageId})
                    db2.SaveChanges()
                End Using

                Return True
            Else
                Log.Loggen($"Die Vorlage mit der ID {PiEintrag.VorlageId} konnte NICHT gefunden werden.", , "Fehler")
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Returns only the bare file name of the chosen file, or Nothing when the dialog is cancelled,
    ''' the user declines an overwrite, or opening fails. As a side effect, it sets QuellpfadDatei
    ''' to the full source path when the file must be copied, or to an empty string when the file
    ''' already lies in the template folder.
    ''' </summary>
    Public Function VorlagenDateiSuchen() As String
        Dim OFN As New OpenFileDialog
        Dim strDateinameInklusivePfad As String
        Dim strPfadOnly As String
        Dim ZugriffsStream As System.IO.Stream = Nothing
        Dim strPfadAktuellesVerzeichnis As String = ProgrammParameter.PfadGutachtenvorlagen

        OFN.InitialDirectory = ProgrammParameter.PfadGutachtenvorlagen
        OFN.Filter = "docx Dateien (*.docx)|*.docx|Alle Dateien (*.*)|*.*"
        OFN.RestoreDirectory = True

        Log.Loggen("Dateisuchdialog wird geöffnet.")
        If OFN.ShowDialog = DialogResult.OK Then
            Try
                ' Opening the stream only proves the file is readable; it is closed again in
                ' Finally on every path.
                ZugriffsStream = OFN.OpenFile
                If (ZugriffsStream IsNot Nothing) Then
                    Log.Loggen("Es wurde eine Datei ausgewählt.")

                    strDateinameInklusivePfad = OFN.FileName 'Dateiname mit Pfad

                    ' Strips the file name to get the folder, for example "C:\Vorlagen\Test.docx"
                    ' minus "Test.docx" gives "C:\Vorlagen\". The comparison below therefore only
                    ' matches when PfadGutachtenvorlagen is written the same way, including its
                    ' trailing separator.
                    strPfadOnly = Replace(strDateinameInklusivePfad, OFN.SafeFileName, "")

                    If strPfadOnly <> ProgrammParameter.PfadGutachtenvorlagen Then
                        Log.Loggen("Ausgewählte Datei befindet sich nicht im Quellenverzeichnis. sie muss kopiert werden")

                        ' The target path is built by direct concatenation, which relies on
                        ' PfadGutachtenvorlagen ending in a separator.
                        If My.Computer.FileSystem.FileExists(ProgrammParameter.PfadGutachtenvorlagen & OFN.SafeFileName) Then
                            Log.Loggen("Eine Datei mit gleichem Namen befindet sich bereits im Quellenverzeichnis. Überschreiben?")
                            Dim selection As MsgBoxResult = MsgBox($"Datei {OFN.SafeFileName} existiert bereits im Quellenverzeichnis. Soll die existierende Datei überschrieben werden?", vbQuestion + vbYesNo, "Datei überschreiben?")

                            If selection = MsgBoxResult.No Then
                                Log.Loggen("Existierende Datei soll nicht überschrieben werden. Abbruch.")
                                MsgBox("Datei wird nicht kopiert und nicht überschrieben.", vbInformation, "Abbruch")
                                Return Nothing
                            End If
                        End If

                        Log.Loggen("Datei wird kopiert und ggf. überschrieben.")
                        ' Nothing is copied yet; the full path is kept for VorlagenDateiKopieren,
                        ' which the caller has to run afterwards with the file name returned here.
                        Me.QuellpfadDatei = strDateinameInklusivePfad
                        Return OFN.SafeFileName
                    Else
                        Me.QuellpfadDatei = ""
                        Return OFN.SafeFileName
                    End If
                End If
            Catch Ex As Exception
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & Ex.Message, vbExclamation, "Fehler")
                Return Nothing
            Finally
                If ZugriffsStream IsNot Nothing Then ZugriffsStream.Close()
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the remembered source file into the template folder under PiDateiname, overwriting an
    ''' existing file. The path is cleared after success, so a second call does nothing. When no
    ''' path is remembered, for example because the file was already in the folder, it returns True
    ''' because there is nothing to copy.
    ''' </summary>
    Public Function VorlagenDateiKopieren(ByVal PiDateiname As String) As Boolean
        If QuellpfadDatei <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(QuellpfadDatei, ProgrammParameter.PfadGutachtenvorlagen & PiDateiname, True)
                Log.Loggen("Das Kopieren der Datei " & PiDateiname & " war erfolgreich.")
                QuellpfadDatei = ""
                Return True
            Catch ex As Exception
                Log.Loggen("Beim Kopieren trat ein Fehler auf: " & ex.Message, , "Fehler")
                Return False
            End Try
        Else
            Log.Loggen("QuellpfadDatei ist leer. Es kann oder muss nicht kopiert werden.", , "Fehler")
            Return True
        End If
    End Function

    ''' <summary>
    ''' Deletes the template's file from the template folder. A missing file gives False together
    ''' with a log entry and a message box, while a failed delete shows the exception message and
    ''' also returns False.
    ''' </summary>
    Public Function VorlagenDateiLoeschen(ByVal PiVorlage As ModelsBenutzer.Vorlage) As Boolean
        Dim strPfadDateiname As String = ProgrammParameter.PfadGutachtenvorlagen & PiVorlage.VorlageDateiname

        If My.Computer.FileSystem.FileExists(strPfadDateiname) Then
            Log.Loggen("Die Datei " & PiVorlage.VorlageDateiname & " existiert im Ordner " & ProgrammParameter.PfadGutachtenvorlagen & " und kann demzufolge gelöscht werden.")
            Try
                My.Computer.FileSystem.DeleteFile(strPfadDateiname)
                Log.Loggen("Löschen war erfolgreich.")
                Return True
            Catch ex As Exception
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & ex.Message, vbExclamation, "Fehler")
                Log.Loggen("Löschen war nicht erfolgreich. Meldung: " & ex.Message)

                Return False
            End Try

        Else
            Log.Loggen("Die Datei " & PiVorlage.VorlageDateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadGutachtenvorlagen & " und kann demzufolge nicht gelöscht werden.", , "Fehler")
            MsgBox("Die Datei " & PiVorlage.VorlageDateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadGutachtenvorlagen & " und kann demzufolge nicht gelöscht werden.", vbExclamation, "Fehler")
            Return False
        End If
    End Function

    ''' <summary>
    ''' The category is derived from the form that hosts the combo box: exactly one Gutachtenart row
    ''' must have that form's name in GutachtenartFormname. With zero or several matches, the method
    ''' reports the error and leaves the combo box unchanged.
    ''' </summary>
    Public Sub BefuelleComboboxVorlage(ByRef PiFormularObjekt As ComboBox)
        Dim lngGutachtenart_Id As Long
        Dim M_Tools As New cTools
        Dim FormAktuell As Form = M_Tools.ErmittleForm(PiFormularObjekt)

        Using DB As New Models.ZalleVanProgrammContext
            Dim Gutachtenarten = (From g In DB.Gutachtenenarts
                                  Where g.GutachtenartFormname = FormAktuell.Name
                                  Select g).ToArray

            If Gutachtenarten.Count = 1 Then
                lngGutachtenart_Id = Gutachtenarten(0).GutachtenartId
            Else
                Log.Loggen("Fehler bei der Ermittlung der Gutachtenart.", "cVorlage.BefuelleComboboxVorlage", "Fehler")
                MsgBox("Fehler bei der Ermittlung der Gutachtenart. (cVorlage.BefuelleComboboxVorlage)")
                Return
            End If
        End Using


        ' A ComboBox refuses changes to Items while DataSource is set, so the binding is removed
        ' before the list is cleared.
        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        ' If no templates exist for the category, this is Nothing, and the combo box ends up
        ' empty.
        Dim lstVorlagen As List(Of ModelsBenutzer.Vorlage) = LiesVorlagen(lngGutachtenart_Id)

        With PiFormularObjekt
            .DataSource = lstVorlagen
            .DisplayMember = "VorlageBezeichnung"
            .ValueMember = "VorlageId"
        End With
        ' Binding a non-empty list selects its first item, so the selection is reset to leave the
        ' user to choose.
        PiFormularObjekt.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Fills the combo box in the same way as BefuelleComboboxVorlage, but with the templates of
    ''' all categories, sorted by name.
    ''' </summary>
    Public Sub AltBefuelleComboboxVorlage(ByRef PiFormularObjekt As ComboBox)
        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Dim lstVorlagen As List(Of ModelsBenutzer.Vorlage) = LiesVorlagen()

        With PiFormularObjekt
            .DataSource = lstVorlagen
            .DisplayMember = "VorlageBezeichnung"
            .ValueMember = "VorlageId"
        End With
        PiFormularObjekt.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' A ToolStripComboBox is filled with plain name strings, so its items carry no ID. When no
    ''' categories are found, it is left empty.
    ''' </summary>
    Public Sub BefuelleComboboxGutachtenart(ByRef PiFormularObjekt As ToolStripComboBox)
        PiFormularObjekt.Items.Clear()

        Dim lstGutachtenarten As List(Of Models.Gutachtenart) = LiesGutachtenarten()
        If lstGutachtenarten Is Nothing Then Exit Sub

        For Each atm As Models.Gutachtenart In lstGutachtenarten
            PiFormularObjekt.Items.Add(atm.GutachtenartBezeichnung)
        Next
    End Sub

    Public Sub BefuelleFormMitGutachtenart(ByRef PiFormularObjekt As Form)
        Dim lstGutachtenarten As List(Of Models.Gutachtenart) = LiesGutachtenarten()

    End Sub

    ''' <summary>
    ''' Binds category records so that SelectedValue gives GutachtenartId. Unlike the template combo
    ''' box, the selection is not reset after binding.
    ''' </summary>
    Public Sub BefuelleComboboxGutachtenart(ByRef PiFormularObjekt As ComboBox)
        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Dim lstGutachtenarten As List(Of Models.Gutachtenart) = LiesGutachtenarten()

        With PiFormularObjekt
            .DataSource = lstGutachtenarten
            .DisplayMember = "GutachtenartBezeichnung"
            .ValueMember = "GutachtenartId"
        End With
    End Sub

    ''' <summary>
    ''' Same 0-or-ID convention as LiesVorlagen, but the full list is ordered by
    ''' GutachtenartSortierung instead of by name.
    ''' </summary>
    Public Function LiesGutachtenarten(Optional PiSelectedItem As Integer = 0) As List(Of Models.Gutachtenart)
        Using DB As New Models.ZalleVanProgrammContext
            If PiSelectedItem = 0 Then
                Dim Gutachtenarts = (From g In DB.Gutachtenenarts
                                     Select g
                                     Order By g.GutachtenartSortierung).ToList

                If Gutachtenarts.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comGutachtenart konnten ermittelt werden.")
                    Return Gutachtenarts
                Else
                    Log.Loggen("Die Werte für die Combobox comGutachtenart konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            Else
                Dim Gutachtenarts = (From g In DB.Gutachtenenarts
                                     Where g.GutachtenartId = PiSelectedItem
                                     Select g).ToList
                If Gutachtenarts.Count = 1 Then
                    Log.Loggen($"Der Wert mit der ID {PiSelectedItem} konnte für die Combobox comGutachtenart ermittelt werden.")
                    Return Gutachtenarts
                Else
                    Log.Loggen("Die Werte für die Combobox comGutachtenart konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' Without a selection, nothing is written, so the stored dialog value keeps its previous
    ''' template.
    ''' </summary>
    Public Sub AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(ByRef PiComboboxVorlage As ComboBox)
        If IsNothing(PiComboboxVorlage.SelectedItem) Then
            Log.Loggen("Es wurde kein Element in " & PiComboboxVorlage.Name & " ausgewählt. Deswegen keine Aktualisierung der Tabelle aktuellerdialoginhalt.")
            Exit Sub
        Else
            SetzeAktuellenDialoginhalt(PiComboboxVorlage)
        End If
    End Sub

    ''' <summary>
    ''' Stores the selected template's ID as the current value of the form field that belongs to
    ''' this combo box. A row is inserted the first time and updated afterwards. The cast requires
    ''' SelectedItem to be a Vorlage, which holds when the combo box was filled by one of the
    ''' template fill methods.
    ''' </summary>
    Private Sub SetzeAktuellenDialoginhalt(ByRef PiFormularObjektDialog As ComboBox)
        Dim Formularfeld As Models.Formularfeld = MeinDialog.HoleFormularfeldDatenDB(PiFormularObjektDialog)
        Dim lngFormularfeld_Id As Long = Formularfeld.FormularfeldId

        Using DB As New Models.ZalleVanProgrammContext
            Dim aktuellerDialoginhalts = (From adi In DB.Aktuellerdialoginhalts
                                          Where adi.FormularfeldId = lngFormularfeld_Id
                                          Select adi).ToArray

            If aktuellerDialoginhalts.Count = 0 Then       'ggf. gibt es dafür ja noch keinen Wert in der Datenbank. Also anlegen.
                Dim FormularfeldWert As New Models.Aktuellerdialoginhalt With
                {.FormularfeldId = Formularfeld.FormularfeldId,
                    .FormularfeldName = Formularfeld.FormularfeldName,
                    .FormularfeldwertId = CType(PiFormularObjektDialog.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
                }
                DB.Add(FormularfeldWert)
                DB.SaveChanges()

            Else        'Es gibt schon einen Eintrag mit dem gleichen Formularfeld_ID. Also nur ändern
                ' If several rows share the form field ID, only the first one returned is changed.
                aktuellerDialoginhalts(0).FormularfeldwertId = CType(PiFormularObjektDialog.SelectedItem, ModelsBenutzer.Vorlage).VorlageId
                DB.SaveChanges()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Compares names case-insensitively by upper-casing both sides, so "Gutachten A" and
    ''' "GUTACHTEN a" count as the same name. Returns True when such a template already exists.
    ''' </summary>
    Public Function VorlageBezeichnungBereitsVorhanden(ByVal PiVorlagenBezeichnung As String) As Boolean
        Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
            Dim LegeFest = (From l In DB.Vorlages
                            Where l.VorlageBezeichnung.ToUpper = UCase(PiVorlagenBezeichnung)
                            Select l).ToArray

            If LegeFest.Count > 0 Then
                Log.Loggen($"Es existiert bereits eine Vorlage mit der Bezeichnung {PiVorlagenBezeichnung}. Es kann keine mit dem gleichen Namen angelegt werden.",, "Fehler")
                Return True
            Else
                Log.Loggen($"Es existiert bereits keine Vorlage mit der Bezeichnung {PiVorlagenBezeichnung}. Sie kann also angelegt werden.")
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Wraps every template record in a cWordDokument that points into the template folder, with
    ''' the category fixed to "Gutachtenvorlage". With no records, it returns Nothing. The local Log
    ''' and parameter instances are used here, and the local Log hides the field within this method.
    ''' </summary>
    Public Function holeAlleWordVorlagen() As List(Of cWordDokument)
        Dim Log As New cLoggen
        Dim pp As New cProgrammParameter
        Dim tempListe As New List(Of cWordDokument)

        Using DB As New ModelsBenutzer.ZalleVanBenutzerContext
            Dim vorlagen = DB.Vorlages.ToList
            If vorlagen.Count = 0 Then
                Log.Loggen("Die Vorlagen konnten NICHT aus der Datenbank ermittelt werden.",, "Fehler")
                Return Nothing
            Else
                Log.Loggen("Die Vorlagen konnten aus der Datenbank ermittelt werden.")
            End If

            For Each vorlage In vorlagen
                Dim _wd As New cWordDokument
                _wd.Dateiname = vorlage.VorlageDateiname
                _wd.Pfad = pp.PfadGutachtenvorlagen
                ' The full path is plain concatenation, so a record's file name "A.docx" and
                ' folder "C:\Vorlagen\" give "C:\Vorlagen\A.docx".
                _wd.PfadDateiname = _wd.Pfad & _wd.Dateiname
                _wd.Bezeichnung = vorlage.VorlageBezeichnung
                _wd.Kategorie = "Gutachtenvorlage"

                tempListe.Add(_wd)
            Next

            Return tempListe

        End Using
    End Function
End Class
