' Manages the Begutachtendestelles records of the user database context together with the Word
' template file each one names in the folder given by cProgrammParameter.PfadBegutachtendeStellen.
' The form frmBegutachtendeStelle uses it to fill its combo box, to set its controls for each
' editing state, to save or delete records and to pick, copy or delete template files. The
' template copy takes two steps: VorlagenDateiSuchen stores the chosen file's full path in
' QuellpfadDatei, and VorlagenDateiKopieren later reads that path, copies the file and clears it.
' SetzeStatus also clears the path on every state change, so a file picked before the state
' changes is not copied. Other members store the combo selection in the program database's
' Aktuellerdialoginhalts table and build cWordDokument entries for every template.
Imports ValdaRex_statisch.Models
Imports ValdaRex_statisch.ModelsBenutzer
Imports Microsoft.VisualBasic.FileIO
Imports Word = Microsoft.Office.Interop.Word

Public Class cBegutachtendeStelle
    ''' <summary>
    ''' Backing field for QuellpfadDatei. An empty string means no copy is pending.
    ''' </summary>
    Dim strQuellpfadDatei As String
    Dim Log As cLoggen
    Dim ProgrammParameter As cProgrammParameter

    ''' <summary>
    ''' Creates the logger and the parameter object used by every other member. A failure is only
    ''' shown in a message box and is not rethrown, so the instance is still returned to the caller.
    ''' </summary>
    Public Sub New()
        Try
            Log = New cLoggen
            ProgrammParameter = New cProgrammParameter()

        Catch ex As Exception
            MsgBox($"Bei der Deklaration der Variablen in {Me.GetType().Name} ist etwas schief gegangen. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}")
        End Try
    End Sub

    ''' <summary>
    ''' Private, so only VorlagenDateiSuchen, VorlagenDateiKopieren and SetzeStatus read or write
    ''' the pending source path.
    ''' </summary>
    Private Property QuellpfadDatei As String
        Get
            Return strQuellpfadDatei
        End Get
        Set(value As String)
            strQuellpfadDatei = value
        End Set
    End Property

#Region "Formular"
    ''' <summary>
    ''' Bekommt die gewünschte Begutachtende Stelle  aus der Tabelle begutachtendestelle und gibt diese zurück
    ''' </summary>
    Public Function LiesBegutachtendeStellen(Optional PiSelectedItem As Integer = 0) As List(Of Begutachtendestelle)
        ' With the default of 0, every record is returned, sorted by Bezeichnung. Any other value
        ' is treated as an Id and returns a one-element list. In both cases a miss returns Nothing
        ' instead of an empty list, so callers must check for Nothing.
        If PiSelectedItem = 0 Then
            Using ZalleVan As New ZalleVanBenutzerContext
                Dim Data = (From bs In ZalleVan.Begutachtendestelles
                   Order By bs.BegutachtendestelleBezeichnung
                   Select bs).ToList

                If Data.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comBegutachtendeStelle konnten ermittelt werden.", , "Info")
                    Return Data
                Else
                    Log.Loggen("Die Werte für die Combobox comBegutachtendeStelle konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        Else
            Using ZalleVan As New ZalleVanBenutzerContext
                Dim Data = (From bs In ZalleVan.Begutachtendestelles
                   Where bs.BegutachtendestelleId = PiSelectedItem
                   Select bs).ToList

                ' Exactly one row is required. For example, an Id of 7 with no matching row logs
                ' an error and returns Nothing.
                If Data.Count = 1 Then
                    Log.Loggen($"Der Wert mit der ID {PiSelectedItem} konnte für die Combobox comBegutachtendeStelle ermittelt werden.", , "Info")
                    Return Data
                Else
                    Log.Loggen("Die Werte für die Combobox comBegutachtendeStelle konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        End If
    End Function


    ''' <summary>
    ''' Synchronisiert die Bedienelemente im Formular frmBegutachtendeStelle
    ''' </summary>
    Public Sub SetzeStatus(PiStatus As String)
        ' Discards any template path picked earlier, so a later VorlagenDateiKopieren call copies
        ' nothing until a new file is chosen.
        QuellpfadDatei = ""
        ' The known states are "neu", "bearbeiten", "neue_auswahl" and "initial". Any other string
        ' only shows a message box and changes no control. The controls are reached through the
        ' form's default instance, so the form shown must be that instance.
        Select Case PiStatus
            Case "neu"
                frmBegutachtendeStelle.grpDetails.Visible = True
                frmBegutachtendeStelle.btnBearbeiten.Enabled = False
                frmBegutachtendeStelle.btnLoeschen.Enabled = False
                frmBegutachtendeStelle.btnNeu.Enabled = False
                frmBegutachtendeStelle.comBegutachtendeStelle.Enabled = False
                ' "neu" clears the selection and the text boxes so the detail group starts empty.
                ' "bearbeiten" leaves them as they are, so the selected record's values stay in
                ' place for editing.
                frmBegutachtendeStelle.comBegutachtendeStelle.SelectedIndex = -1
                frmBegutachtendeStelle.txtBezeichnung.Text = ""
                frmBegutachtendeStelle.txtDateiname.Text = ""
                frmBegutachtendeStelle.grpDetails.Text = "Neue Begutachtende Stelle hinzufügen"
                frmBegutachtendeStelle.lblDetails.Text = ""


            Case "bearbeiten"
                frmBegutachtendeStelle.grpDetails.Visible = True
                frmBegutachtendeStelle.btnBearbeiten.Enabled = False
                frmBegutachtendeStelle.btnLoeschen.Enabled = False
                frmBegutachtendeStelle.btnNeu.Enabled = False
                frmBegutachtendeStelle.comBegutachtendeStelle.Enabled = False
                frmBegutachtendeStelle.grpDetails.Text = "Begutachtende Stelle bearbeiten"


            ' Used after the user picks a record: edit and delete are enabled and the detail group
            ' is hidden again.
            Case "neue_auswahl"
                frmBegutachtendeStelle.grpDetails.Visible = False
                frmBegutachtendeStelle.btnLoeschen.Enabled = True
                frmBegutachtendeStelle.btnBearbeiten.Enabled = True
                frmBegutachtendeStelle.btnNeu.Enabled = True
                frmBegutachtendeStelle.comBegutachtendeStelle.Enabled = True

            ' The start state: only "new" and the combo box are usable, because nothing is
            ' selected yet.
            Case "initial"
                frmBegutachtendeStelle.grpDetails.Visible = False
                frmBegutachtendeStelle.btnBearbeiten.Enabled = False
                frmBegutachtendeStelle.btnLoeschen.Enabled = False
                frmBegutachtendeStelle.btnNeu.Enabled = True
                frmBegutachtendeStelle.comBegutachtendeStelle.Enabled = True
                frmBegutachtendeStelle.comBegutachtendeStelle.SelectedIndex = -1
                frmBegutachtendeStelle.lblDetails.Text = ""

            Case Else
                MsgBox("Nix")
        End Select
    End Sub

    Public Function EintragSpeichern(PiEintrag As Begutachtendestelle) As Boolean
        Using ZalleVan As New ZalleVanBenutzerContext
            ' An Id of 0 marks a record that is not yet in the database, so it is inserted. Any
            ' other Id must match an existing row, which is then updated.
            If PiEintrag.BegutachtendestelleId <> 0 Then
                'Den Eintrag suchen und aktualisieren
                Dim Eintrag As Begutachtendestelle() = (From bs In ZalleVan.Begutachtendestelles
                                                        Where bs.BegutachtendestelleId = PiEintrag.BegutachtendestelleId
                                                        Select bs).ToArray

                If Eintrag.Count = 1 Then
                    Log.Loggen($"Die Begutachtende Stelle mit der ID {PiEintrag.BegutachtendestelleId} konnte gefunden werden. Ihre Daten werden nun aktualisiert.", , "Info")
                    ' Only the file name and Bezeichnung are copied onto the tracked entity.
                    ' SaveChanges then writes just those changes. Any other property set on
                    ' PiEintrag is ignored.
                    Eintrag(0).BegutachtendestelleDateiname = PiEintrag.BegutachtendestelleDateiname
                    Eintrag(0).BegutachtendestelleBezeichnung = PiEintrag.BegutachtendestelleBezeichnung
                    ZalleVan.SaveChanges()
                    Return True
                Else
                    Log.Loggen($"Die Begutachtende Stelle mit der ID {PiEintrag.BegutachtendestelleId} konnte NICHT gefunden werden.", , "Fehler")
                    Return False
                End If
            Else
                'Den Eintrag anlegen
                ZalleVan.Add(New Begutachtendestelle With {.BegutachtendestelleBezeichnung = PiEintrag.BegutachtendestelleBezeichnung, .BegutachtendestelleDateiname = PiEintrag.BegutachtendestelleDateiname})
                ' The insert uses a new entity, so the database-generated Id is not written back
                ' into PiEintrag. Its Id stays 0.
                ZalleVan.SaveChanges()
                Return True
            End If
        End Using
    End Function


    ''' <summary>
    ''' Löscht einen Eintrag aus der Tabelle Begutachtendestelle
    ''' </summary>
    Public Function EintragLoeschen(PiEintrag As Begutachtendestelle) As Boolean
        Using ZalleVan As New ZalleVanBenutzerContext
            ' The row is counted first so that a missing Id returns False without any delete being
            ' attempted.
            Dim Eintrag As Begutachtendestelle() = (From bs In ZalleVan.Begutachtendestelles
                                                    Where bs.BegutachtendestelleId = PiEintrag.BegutachtendestelleId).ToArray
            If Eintrag.Count = 1 Then
                Log.Loggen($"Die Begutachtende Stelle mit der ID {PiEintrag.BegutachtendestelleId} konnte gefunden werden. Sie wird nun gelöscht.", , "Info")

                Using ZalleVan1 As New ZalleVanBenutzerContext
                    ' Removing a new entity that has only the key set makes EF Core attach it as
                    ' deleted, so SaveChanges deletes by ID without loading the row in this second
                    ' context. The lookup in ZalleVan only decides whether True or False is returned.
                    ZalleVan1.Begutachtendestelles.Remove(New Begutachtendestelle With {.BegutachtendestelleId = PiEintrag.BegutachtendestelleId})
                    ZalleVan1.SaveChanges()
                End Using
                Return True
            Else
                Log.Loggen($"Die Begutachtende Stelle mit der ID {PiEintrag.BegutachtendestelleId} konnte NICHT gefunden werden.", , "Fehler")
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Sucht im Dateisystem nach der Vorlagendatei. Der Suchpfad wird aus begutachtendeStellen genommen und der Quellpfad in der lokalen Eigenschaft QuellpfadDatei gespeichert
    ''' </summary>
    ''' <returns>Liefert den reinen Dateinamen zurück. Es wird KEIN Fehler ausgegeben, wenn kein Dateiname zurückgegeben wird.</returns>
    Public Function VorlagenDateiSuchen() As String
        Dim fd As New OpenFileDialog()
        Dim ImportDatei As String
        Dim pfad As String
        Dim pfadohneDateiname As String
        Dim strStream As System.IO.Stream = Nothing

        ' The dialog opens in the template folder, and RestoreDirectory puts the process's current
        ' directory back after the dialog closes.
        pfad = ProgrammParameter.PfadBegutachtendeStellen

        ' Initialer Pfad und Filter
        fd.InitialDirectory = ProgrammParameter.PfadBegutachtendeStellen
        fd.Filter = "docx Dateien (*.docx)|*.docx|Alle Dateien (*.*)|*.*"
        fd.RestoreDirectory = True

        Log.Loggen("Dateisuchdialog wird geöffnet.", , "Info")
        If fd.ShowDialog() = DialogResult.OK Then
            Try
                ' Opening the file checks that it can be read. The stream is closed in Finally,
                ' and any exception here or below shows a message and returns Nothing.
                strStream = fd.OpenFile()
                If strStream IsNot Nothing Then
                    Log.Loggen("Es wurde eine Datei ausgewählt.", , "Info")
                    ImportDatei = fd.FileName
                    ' Removes the file name from the full path to get the folder. For example,
                    ' "C:\a\b.docx" minus "b.docx" gives "C:\a\". The check below is a plain
                    ' string comparison, so PfadBegutachtendeStellen must end with a separator and
                    ' match the dialog's spelling for the same-folder branch to be taken.
                    pfadohneDateiname = Replace(ImportDatei, fd.SafeFileName, "")

                    If pfadohneDateiname <> ProgrammParameter.PfadBegutachtendeStellen Then
                        Log.Loggen("Ausgewählte Datei befindet sich nicht im Quellenverzeichnis. sie muss kopiert werden", , "Info")
                        ' The target path is built by concatenation, so it relies on the same
                        ' trailing separator in the folder setting.
                        If My.Computer.FileSystem.FileExists(ProgrammParameter.PfadBegutachtendeStellen & fd.SafeFileName) Then
                            Log.Loggen("Eine Datei mit gleichem Namen befindet sich bereits im Quellenverzeichnis. Überschreiben?", , "Info")
                            Dim intAntwort As MsgBoxResult = MsgBox($"Datei {fd.SafeFileName} existiert bereits im Quellenverzeichnis. Soll die existierende Datei überschrieben werden?", vbQuestion + vbYesNo, "Datei überschreiben?")
                            ' Answering No returns Nothing, so the caller receives no file name.
                            If intAntwort = vbNo Then
                                Log.Loggen("Existierende Datei soll nicht überschrieben werden. Abbruch.", , "Info")
                                MsgBox("Datei wird nicht kopiert und nicht überschrieben.", vbInformation, "Abbruch")
                                Return Nothing
                            End If
                        End If
                        Log.Loggen("Datei wird kopiert und ggf. überschrieben.", , "Info")
                        ' No file is copied here. Only the source path is kept, and
                        ' VorlagenDateiKopieren later copies it with overwrite enabled.
                        Me.QuellpfadDatei = ImportDatei
                        Return fd.SafeFileName
                    Else
                        ' The file already sits in the template folder, so there is nothing to
                        ' copy and only its name is returned.
                        Me.QuellpfadDatei = ""
                        Return fd.SafeFileName
                    End If
                End If

            Catch Ex As Exception
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & Ex.Message, vbExclamation, "Fehler")
                Return Nothing
            Finally
                If strStream IsNot Nothing Then strStream.Dispose()
            End Try
        End If
        ' Reached when the dialog is cancelled or OpenFile returns no stream.
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies the pending source file into the template folder under PiDateiname. Overwrite is
    ''' True, so an existing file of that name is replaced. The path is cleared only on success, so
    ''' after a failure another call retries the same file. An empty path returns True, because
    ''' nothing needs copying, even though it is logged as "Fehler".
    ''' </summary>
    Public Function VorlagenDateiKopieren(PiDateiname As String) As Boolean
        ' Kopiert die Datei, wenn QuellpfadDatei nicht leer ist
        If Me.QuellpfadDatei <> "" Then
            Try
                My.Computer.FileSystem.CopyFile(Me.QuellpfadDatei, ProgrammParameter.PfadBegutachtendeStellen & PiDateiname, True)
                Log.Loggen("Das Kopieren der Datei " & PiDateiname & " war erfolgreich.", , "Info")
                Me.QuellpfadDatei = ""
                Return True
            Catch exp As Exception
                Log.Loggen("Beim Kopieren trat ein Fehler auf: " & exp.Message, , "Fehler")
                Return False
            End Try
        Else
            Log.Loggen("QuellpfadDatei ist leer. Es kann oder muss nicht kopiert werden.", , "Fehler")
            Return True
        End If
    End Function


    ''' <summary>
    ''' Löscht die Vorlagendatei einer begutachtenden Stelle
    ''' </summary>
    ''' <param name="PiBegutachtendeStelle">Der Datensatz der begutachtenden Stelle aus der Tabelle "Begutachtendestelle im Frontend</param>
    Public Function VorlagenDateiLoeschen(PiBegutachtendeStelle As Begutachtendestelle) As Boolean
        ' This local instance hides the field of the same name inside this method.
        Dim ProgrammParameter As New cProgrammParameter
        Dim DateinameEnthaeltPfad As String = ProgrammParameter.PfadBegutachtendeStellen & PiBegutachtendeStelle.BegutachtendestelleDateiname

        ' A missing file shows a message and returns False without any attempt to delete. The
        ' database record is not touched by this method.
        If My.Computer.FileSystem.FileExists(DateinameEnthaeltPfad) Then
            Log.Loggen("Die Datei " & PiBegutachtendeStelle.BegutachtendestelleDateiname & " existiert im Ordner " & ProgrammParameter.PfadBegutachtendeStellen & " und kann demzufolge gelöscht werden.", , "Info")
            Try
                My.Computer.FileSystem.DeleteFile(DateinameEnthaeltPfad)
                Log.Loggen("Löschen war erfolgreich.", , "Info")
                Return True
            Catch Ex As Exception
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & Ex.Message, vbExclamation, "Fehler")
                Log.Loggen("Löschen war nicht erfolgreich. Meldung: " & Ex.Message, , "Info")
                Return False
            End Try

        Else
            Log.Loggen("Die Datei " & PiBegutachtendeStelle.BegutachtendestelleDateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadBegutachtendeStellen & " und kann demzufolge nicht gelöscht werden.", , "Fehler")
            MsgBox("Die Datei " & PiBegutachtendeStelle.BegutachtendestelleDateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadBegutachtendeStellen & " und kann demzufolge nicht gelöscht werden.", vbExclamation, "Fehler")
            Return False
        End If
    End Function


    ''' <summary>
    ''' DataSource is cleared before Items.Clear because Windows Forms does not allow Items to be
    ''' changed while the list is bound.
    ''' </summary>
    Public Sub BefuelleComboboxBegutachtendeStelle(ByRef PiFormularObjekt As ComboBox)
        PiFormularObjekt.DataSource = Nothing
        PiFormularObjekt.Items.Clear()

        Dim ListeBegutachtendeStellen As List(Of Begutachtendestelle)
        ' If no records exist, Nothing is bound, and the combo box is left empty.
        ListeBegutachtendeStellen = LiesBegutachtendeStellen()

        PiFormularObjekt.DataSource = ListeBegutachtendeStellen
        PiFormularObjekt.DisplayMember = "BegutachtendestelleBezeichnung"
        PiFormularObjekt.ValueMember = "BegutachtendestelleId"
        ' Set after binding so no record is preselected, since binding selects the first item.
        PiFormularObjekt.SelectedIndex = -1
    End Sub


    ''' <summary>
    ''' Only the dialog content row is written here, as the comment below explains, so the bookmark
    ''' table is not updated by this method.
    ''' </summary>
    Public Sub AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(ByRef PiComboboxBegutachtendeStelle As ComboBox)
        ' Hier wird nur die Tabelle Aktuellerdialoginhalt aktualisiert, nicht aber Aktuelletextmarke.
        ' Die Textmarke hat sich noch nicht geändert. Ausserdem wäre es schlecht, das Zuweisen der Begutachtenden Stelle in der Tabelle Aktuellertextmarkeninhalt fest zu codieren
        SetzeAktuellenDialoginhalt(PiComboboxBegutachtendeStelle)
    End Sub

    ''' <summary>
    ''' cDialog.HoleFormularfeldDatenDB maps the combo box to its Formularfeld row. The
    ''' FormularfeldId of that row is then the key of an insert-or-update in the program database's
    ''' Aktuellerdialoginhalts table.
    ''' </summary>
    Private Sub SetzeAktuellenDialoginhalt(ByRef PiFormularObjektDialog As ComboBox)
        Dim cdb As New cDialog
        Dim cTools As New cTools
        Dim aktuellerDialoginhalt As New cDialog

        'Alle Objekte im Formular Dialog mit dem gleichen Namen, der Kategorie "comboDialog" in der DB Formularfeld suchen
        Dim FormularfeldDaten = cdb.HoleFormularfeldDatenDB(PiFormularObjektDialog)

        Using ZalleVanP As New ZalleVanProgrammContext
            Dim Data = (From adi In ZalleVanP.Aktuellerdialoginhalts
               Where adi.FormularfeldId = FormularfeldDaten.FormularfeldId
               Select adi).ToArray

            ' Without a row for this field one is added. Otherwise the first matching row gets the
            ' new value, and any further rows with the same FormularfeldId are left unchanged.
            If Data.Count = 0 Then
                ZalleVanP.Add(New Aktuellerdialoginhalt With {.FormularfeldId = FormularfeldDaten.FormularfeldId, .FormularfeldName = FormularfeldDaten.FormularfeldName, .FormularfeldwertId = If(IsNothing(PiFormularObjektDialog.SelectedItem), CType(Nothing, Long?), DirectCast(PiFormularObjektDialog.SelectedItem, Begutachtendestelle).BegutachtendestelleId)})
                ZalleVanP.SaveChanges()
            Else
                ' An empty selection stores Nothing. Otherwise the selected item is cast to
                ' Begutachtendestelle, which holds when the box was filled by
                ' BefuelleComboboxBegutachtendeStelle.
                Data(0).FormularfeldwertId = If(IsNothing(PiFormularObjektDialog.SelectedItem), CType(Nothing, Long?), DirectCast(PiFormularObjektDialog.SelectedItem, Begutachtendestelle).BegutachtendestelleId)
                ZalleVanP.SaveChanges()
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Returns True if any record has the same Bezeichnung regardless of letter case. Both sides
    ''' are upper-cased, so "abc" matches a stored "ABC". An empty table returns False.
    ''' </summary>
    Public Function BegutachtendeStelleBereitsVorhanden(PiBegutachtendeStelleBezeichnung As String) As Boolean
        Using ZalleVan As New ZalleVanBenutzerContext
            Dim Daten As Begutachtendestelle() = (From v In ZalleVan.Begutachtendestelles
                                                  Where v.BegutachtendestelleBezeichnung.ToUpper() = UCase(PiBegutachtendeStelleBezeichnung)).ToArray

            If Daten.Count > 0 Then
                Log.Loggen($"Es existiert bereits eine Begutachtende Stelle mit der Bezeichnung {PiBegutachtendeStelleBezeichnung}. Es kann keine mit dem gleichen Namen angelegt werden.", , "Fehler")
                Return True
            Else
                Log.Loggen($"Es existiert keine Begutachtende Stelle mit der Bezeichnung {PiBegutachtendeStelleBezeichnung}. Sie kann also angelegt werden.", , "Info")
                Return False
            End If
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Holt alle begutachtenden Stellen aus der Datenbank und gibt sie als Liste von cWordDokumenten zurück.
    ''' </summary>
    Function holeAlleWordBegutachtendeStellen() As List(Of cWordDokument)
        ' Local logger and parameter objects are used here instead of the class fields.
        Dim log As New cLoggen
        Dim programmParameter As New cProgrammParameter
        Dim wordListe As New List(Of cWordDokument)

        Using BG As New ZalleVanBenutzerContext
            Dim begutachtendeStellen = BG.Begutachtendestelles.ToList
            If begutachtendeStellen.Count = 0 Then
                log.Loggen("Die Begutachtenden Stellen konnten NICHT aus der Datenbank ermittelt werden.", , "Fehler")
                ' An empty table returns Nothing, not an empty list, so callers must check for
                ' Nothing.
                Return Nothing
            Else
                log.Loggen("Die Begutachtenden Stellen konnten aus der Datenbank ermittelt werden.", , "Info")
                ' dokumente als cWordDokumente anlegen
                For Each doc In begutachtendeStellen
                    Dim wordDoc As New cWordDokument
                    wordDoc.Dateiname = doc.BegutachtendestelleDateiname
                    wordDoc.Pfad = programmParameter.PfadBegutachtendeStellen
                    ' The full path is the folder setting joined directly to the stored file name,
                    ' with no separator added. Whether the file exists is not checked.
                    wordDoc.PfadDateiname = wordDoc.Pfad & wordDoc.Dateiname
                    wordDoc.Bezeichnung = doc.BegutachtendestelleBezeichnung
                    wordDoc.Kategorie = "Begutachtende Stelle" ' Kategorie für die Begutachtenden Stellen
                    wordListe.Add(wordDoc)
                Next
            End If
        End Using
        Return wordListe
    End Function

End Class
