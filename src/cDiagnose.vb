' Keeps a catalogue of diagnoses for a Windows Forms dialog and handles three kinds of data:
' Diagnose rows, their link rows to Diagnosegruppe, and the diagnosis and check list template
' files in ProgrammParameter.PfadDiagnosen. Choosing a template with VorlagenDateiSuchen only
' records its source path in one of two private fields. VorlagenDateienKopieren copies the file
' later, and SetzeStatus clears both fields on every call, so a save has to copy the files before
' the dialog state is switched. A second set of methods stores the diagnoses checked in a
' CheckedListBox as a comma-terminated ID list in the current dialog content and rebuilds the
' lblDiagnosen text from that list. Each database method opens its own context and disposes it
' before returning, so the entities it returns belong to a context that is already gone.
Imports Microsoft.EntityFrameworkCore

''' <summary>
''' Diagnosis catalogue logic. Diagnoses and group assignments live in ZalleVanBenutzerContext, the
''' current dialog content lives in ZalleVanProgrammContext, and template files are kept in
''' ProgrammParameter.PfadDiagnosen.
''' </summary>
Public Class cDiagnose

    ''' <summary>
    ''' The constructor creates these helpers once and every method shares them. SetzeDiagnosen,
    ''' SetzeAktuellenDialoginhalt, the two dialog-content writers and holeAlleWordDiagnosen declare
    ''' local instances with the same names, and those local instances hide these fields inside
    ''' those methods.
    ''' </summary>
    Private MeineTools As cTools
    Private MeinDialog As cDialog
    Private Log As cLoggen
    Private ProgrammParameter As cProgrammParameter

    ''' <summary>
    ''' Holds the full source path of a chosen diagnosis template that lies outside PfadDiagnosen.
    ''' An empty string means there is nothing to copy. VorlagenDateiSuchen sets it,
    ''' VorlagenDateienKopieren resets it after a successful copy, and SetzeStatus clears it.
    ''' </summary>
    Private strQuellpfadDiagnoseDatei As String
    ''' <summary>
    ''' Same contract as QuellpfadDiagnoseDatei, but for the check list template. It is set when the
    ''' Suchen button named btnChecklisteDateiSuchen is used.
    ''' </summary>
    Private strQuellpfadChecklisteDatei As String

    Public Sub New()

        ' A failure here is shown in a message box and is not rethrown. The instance is still
        ' created, and any helper field after the one that failed stays Nothing.
        Try
            Log = New cLoggen
            ProgrammParameter = New cProgrammParameter
            MeineTools = New cTools
            MeinDialog = New cDialog

        Catch ex As Exception
            MsgBox($"Bei der Deklaration der Variablen in {Me.GetType.Name} ist etwas schief gegangen. Message={ex.Message}, InnerException={ex.InnerException}, Stacktrace={ex.StackTrace}")
        End Try

    End Sub

    ''' <summary>
    ''' Plain private wrapper around strQuellpfadDiagnoseDatei with no checks. The empty string is
    ''' the value that means "no pending copy".
    ''' </summary>
    Private Property QuellpfadDiagnoseDatei() As String
        Get
            Return strQuellpfadDiagnoseDatei
        End Get
        Set(ByVal Value As String)
            strQuellpfadDiagnoseDatei = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain private wrapper around strQuellpfadChecklisteDatei. The methods of this class compare
    ''' it with "" to decide whether a copy is pending.
    ''' </summary>
    Private Property QuellpfadChecklisteDatei() As String
        Get
            Return strQuellpfadChecklisteDatei
        End Get
        Set(ByVal Value As String)
            strQuellpfadChecklisteDatei = Value
        End Set
    End Property

    ''' <summary>
    ''' The argument 0 returns every diagnosis. Any other value is used as a DiagnoseId and returns
    ''' a list with one element. An empty result returns Nothing instead of an empty list, so
    ''' callers have to check for Nothing. For example, ID 7 with no matching row logs an error and
    ''' returns Nothing. BefuelleCheckedListboxDiagnosen hands the result to DataSource without a
    ''' check.
    ''' </summary>
    Public Function LiesDiagnosen(Optional PiSelectedItem As Integer = 0) As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnose)

        If PiSelectedItem = 0 Then
            Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                ' The database does the sorting by DiagnoseBezeichnung, so the CheckedListBox
                ' shows diagnoses in alphabetical order.
                Dim DiagnosenListe As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnose) = (From d In MeinValdaRexBenutzerContext.Diagnoses Order By d.DiagnoseBezeichnung).ToList

                If DiagnosenListe.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comDiagnose konnten ermittelt werden.", , "Info")
                    Return DiagnosenListe
                Else
                    Log.Loggen("Die Werte für die Combobox comDiagnose konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        Else
            Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                ' Exactly one matching row counts as success. Zero rows, or more than one, both
                ' lead to Nothing.
                Dim DiagnosenListe As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnose) = (From d In MeinValdaRexBenutzerContext.Diagnoses Where d.DiagnoseId = PiSelectedItem).ToList

                If DiagnosenListe.Count = 1 Then
                    Log.Loggen($"Der Wert mit der ID {PiSelectedItem} konnte für die Combobox comDiagnose ermittelt werden.", , "Info")
                    Return DiagnosenListe
                Else
                    Log.Loggen("Die Werte für die Combobox comDiagnose konnten NICHT ermittelt werden.", , "Fehler")
                    Return Nothing
                End If
            End Using
        End If
    End Function

    ''' <summary>
    ''' Puts frmDiagnose into one of four states chosen by the string. In "initial" only Neu and the
    ''' combobox can be used and the fields are emptied. In "neue_auswahl" an entry is chosen,
    ''' Bearbeiten, Löschen and Neu are usable, and the details are read-only. In "neu" the details
    ''' are cleared and editable and the combobox is locked. "bearbeiten" is like "neu" but keeps
    ''' the field contents. Any other string only shows a message box, and the controls keep their
    ''' state.
    ''' </summary>
    Public Sub SetzeStatus(PiStatus As String)

        ' Because both pending source paths are reset on every state change, a template picked but
        ' not yet copied by VorlagenDateienKopieren is dropped at this point.
        QuellpfadDiagnoseDatei = ""
        QuellpfadChecklisteDatei = ""
        Select Case PiStatus
            Case "neu"
                frmDiagnose.grpDetails.Visible = True
                frmDiagnose.btnBearbeiten.Enabled = False       'Button Bearbeiten wird deaktiviert
                frmDiagnose.btnLoeschen.Enabled = False         'Button Löschen wird deaktiviert
                frmDiagnose.btnNeu.Enabled = False              'Button Neu wird deaktiviert
                frmDiagnose.btnChecklisteDateiSuchen.Enabled = True
                frmDiagnose.btnDiagnoseDateiSuchen.Enabled = True
                frmDiagnose.btnChecklisteDateiOeffnen.Enabled = True  'Button btnChecklisteDateiOeffnen wird aktiviert
                frmDiagnose.btnDiagnoseDateiOeffnen.Enabled = True    'Button btnDiagnoseDateiOeffnen wird aktiviert
                frmDiagnose.btnAbbrechen.Enabled = True         'Button Abbrechen wird aktiviert
                frmDiagnose.btnSpeichern.Enabled = True         'Button Speichern wird aktiviert

                frmDiagnose.comDiagnose.Enabled = False         'Combobox comDiagnose wird deaktiviert
                ' Removes the combobox selection so that a new entry does not appear tied to the
                ' diagnosis shown before.
                frmDiagnose.comDiagnose.SelectedIndex = -1

                'Felder Bezeichnung, DiagnoseDateiname, ChecklisteDateiname, Suchbegriffe werden geleert

                frmDiagnose.txtBezeichnung.Text = ""
                frmDiagnose.txtDiagnoseDateiname.Text = ""
                frmDiagnose.txtChecklisteDateiname.Text = ""
                frmDiagnose.txtSuchbegriffe.Text = ""
                frmDiagnose.txtSuchbegriffe.Enabled = True            'Feld Suchbegriffe wird aktiviert
                frmDiagnose.txtBezeichnung.Enabled = True
                frmDiagnose.grpDetails.Text = "Neue Diagnose hinzufügen"
                frmDiagnose.clbDiagnoseGruppe.Enabled = True

            ' Nothing in this state clears the text fields, so the entry loaded during
            ' "neue_auswahl" stays on screen for editing.
            Case "bearbeiten"
                frmDiagnose.grpDetails.Visible = True
                frmDiagnose.btnBearbeiten.Enabled = False       'Button Bearbeiten wird deaktiviert
                frmDiagnose.btnLoeschen.Enabled = False         'Button Löschen wird deaktiviert
                frmDiagnose.btnNeu.Enabled = False              'Button Neu wird deaktiviert
                frmDiagnose.btnChecklisteDateiSuchen.Enabled = True
                frmDiagnose.btnDiagnoseDateiSuchen.Enabled = True
                frmDiagnose.btnChecklisteDateiOeffnen.Enabled = True  'Button btnChecklisteDateiOeffnen wird aktiviert
                frmDiagnose.btnDiagnoseDateiOeffnen.Enabled = True    'Button btnDiagnoseDateiOeffnen wird aktiviert
                frmDiagnose.btnAbbrechen.Enabled = True         'Button Abbrechen wird aktiviert
                frmDiagnose.btnSpeichern.Enabled = True         'Button Speichern wird aktiviert
                frmDiagnose.comDiagnose.Enabled = False
                frmDiagnose.grpDetails.Text = "Diagnose bearbeiten"
                frmDiagnose.txtBezeichnung.Enabled = True
                frmDiagnose.txtSuchbegriffe.Enabled = True            'Feld Suchbegriffe wird aktiviert
                frmDiagnose.clbDiagnoseGruppe.Enabled = True
            Case "neue_auswahl"
                frmDiagnose.grpDetails.Visible = True
                frmDiagnose.btnLoeschen.Enabled = True        'Button Löschen wird aktiviert
                frmDiagnose.btnBearbeiten.Enabled = True      'Button Bearbeiten wird aktiviert
                frmDiagnose.btnNeu.Enabled = True             'Button Neu wird aktiviert
                frmDiagnose.btnChecklisteDateiSuchen.Enabled = False
                frmDiagnose.btnDiagnoseDateiSuchen.Enabled = False
                frmDiagnose.btnChecklisteDateiOeffnen.Enabled = False    'Button btnChecklisteDateiOeffnen wird deaktiviert
                frmDiagnose.btnDiagnoseDateiOeffnen.Enabled = False     'Button btnDiagnoseDateiOeffnen wird deaktiviert
                frmDiagnose.btnAbbrechen.Enabled = False      'Button Abbrechen wird deaktiviert
                frmDiagnose.btnSpeichern.Enabled = False       'Button Speichern wird deaktiviert
                frmDiagnose.comDiagnose.Enabled = True        'Combobox comDiagnose wird aktiviert
                ' clbDiagnoseGruppe is enabled here and disabled again a few lines further down,
                ' so in this state it ends up disabled.
                frmDiagnose.clbDiagnoseGruppe.Enabled = True
                'Felder Bezeichnung, Suchbegriffe, GruppenCheckboxliste werden deaktiviert
                frmDiagnose.txtSuchbegriffe.Enabled = False
                frmDiagnose.txtBezeichnung.Enabled = False
                frmDiagnose.clbDiagnoseGruppe.Enabled = False

            ' Only this state sets Enabled on the two file name text boxes. In the other states
            ' they keep whatever Enabled value they had before.
            Case "initial"
                frmDiagnose.grpDetails.Visible = True
                frmDiagnose.btnBearbeiten.Enabled = False       'Button btnBearbeiten wird deaktiviert
                frmDiagnose.btnLoeschen.Enabled = False         'Button btnLoeschen wird deaktiviert
                frmDiagnose.btnNeu.Enabled = True               'Button btnNeu wird aktiviert
                frmDiagnose.btnChecklisteDateiSuchen.Enabled = False
                frmDiagnose.btnDiagnoseDateiSuchen.Enabled = False
                frmDiagnose.btnChecklisteDateiOeffnen.Enabled = False  'Button btnChecklisteDateiOeffnen wird deaktiviert
                frmDiagnose.btnDiagnoseDateiOeffnen.Enabled = False    'Button btnDiagnoseDateiOeffnen wird deaktiviert
                frmDiagnose.btnAbbrechen.Enabled = False        'Button btnAbbrechen wird deaktiviert
                frmDiagnose.btnSpeichern.Enabled = False        'Button btnSpeichern wird deaktiviert

                frmDiagnose.comDiagnose.Enabled = True          'Combo comDiagnose wird zunächst aktiviert
                frmDiagnose.comDiagnose.SelectedIndex = -1      'Dann wird der selected index auf -1 gesetzt

                'Felder Bezeichnung, DiagnoseDateiname, ChecklisteDateiname, Suchbegriffe, GruppenCheckboxliste werden deaktiviert und der Inhalt gelöscht
                frmDiagnose.txtBezeichnung.Enabled = False
                frmDiagnose.txtBezeichnung.Text = ""
                frmDiagnose.txtSuchbegriffe.Enabled = False
                frmDiagnose.txtSuchbegriffe.Text = ""
                frmDiagnose.txtDiagnoseDateiname.Enabled = False
                frmDiagnose.txtDiagnoseDateiname.Text = ""
                frmDiagnose.txtChecklisteDateiname.Enabled = False
                frmDiagnose.txtChecklisteDateiname.Text = ""
                frmDiagnose.clbDiagnoseGruppe.Enabled = False

            Case Else
                ' An unknown state string changes no control. The only effect is this message box,
                ' and the pending paths above are still cleared.
                MsgBox("Nix")

        End Select

    End Sub

    ''' <summary>
    ''' Inserts or updates a diagnosis and returns the stored entity, or Nothing when the ID to
    ''' update is not found. Only the name, search terms and the two file names are written; group
    ''' assignments and files are handled by other methods.
    ''' </summary>
    Public Function EintragSpeichern(PiEintrag As ValdaRex_statisch.ModelsBenutzer.Diagnose) As ValdaRex_statisch.ModelsBenutzer.Diagnose

        'Ist ein neuer Eintrag oder ein bearbeiteter?

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            ' A DiagnoseId of 0 means the entity has not been stored yet, and the Else branch
            ' inserts it. Any other value selects an update of the existing row.
            If PiEintrag.DiagnoseId <> 0 Then
                Dim MyData As ValdaRex_statisch.ModelsBenutzer.Diagnose()

                ' The row is loaded into the same context that saves it. That context tracks the
                ' property changes below, and SaveChanges then writes them as an update of this
                ' row.
                MyData = (From d In MeinValdaRexBenutzerContext.Diagnoses Where d.DiagnoseId = PiEintrag.DiagnoseId).ToArray

                If MyData.Count = 1 Then
                    Log.Loggen($"Die Diagnose mit der ID {PiEintrag.DiagnoseId} konnte gefunden werden. Ihre Daten werden nun aktualisiert.", , "Info")
                    MyData(0).DiagnoseBezeichnung = PiEintrag.DiagnoseBezeichnung
                    MyData(0).DiagnoseSuchbegriffe = PiEintrag.DiagnoseSuchbegriffe
                    MyData(0).DiagnoseDiagnosedateiname = PiEintrag.DiagnoseDiagnosedateiname
                    MyData(0).DiagnoseChecklistedateiname = PiEintrag.DiagnoseChecklistedateiname
                    ' If an exception is thrown here, it leaves the method through the Using
                    ' block, and no value is returned.
                    MeinValdaRexBenutzerContext.SaveChanges()
                    Return MyData(0)
                Else
                    Log.Loggen($"Die Diagnose mit der ID {PiEintrag.DiagnoseId} konnte NICHT gefunden werden.", , "Fehler")
                    Return Nothing
                End If
            Else
                'Neuer Eintrag
                Dim Eintrag As New ValdaRex_statisch.ModelsBenutzer.Diagnose
                ' A new entity is built instead of adding PiEintrag itself. Only the four
                ' catalogue fields are taken over from the caller's object.
                With Eintrag
                    .DiagnoseBezeichnung = PiEintrag.DiagnoseBezeichnung
                    .DiagnoseSuchbegriffe = PiEintrag.DiagnoseSuchbegriffe
                    .DiagnoseDiagnosedateiname = PiEintrag.DiagnoseDiagnosedateiname
                    .DiagnoseChecklistedateiname = PiEintrag.DiagnoseChecklistedateiname
                End With
                ' If the key is generated by the store, EF Core writes the new DiagnoseId into
                ' Eintrag during SaveChanges. ErstelleDiagnoseGruppenZuordnungen needs that ID to
                ' link the new row to its groups.
                MeinValdaRexBenutzerContext.Add(Eintrag)
                MeinValdaRexBenutzerContext.SaveChanges()
                Return Eintrag

            End If
        End Using

    End Function

    ''' <summary>
    ''' Returns True after the row is deleted and False when no row has the given ID. Group link
    ''' rows and template files are left alone here. LoescheDiagnoseGruppenZuordnungen and
    ''' VorlagenDateienLoeschen remove those.
    ''' </summary>
    Public Function EintragLoeschen(PiEintrag As ValdaRex_statisch.ModelsBenutzer.Diagnose) As Boolean

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            Dim Eintrag As ValdaRex_statisch.ModelsBenutzer.Diagnose()

            ' This query only checks that the row exists. The loaded row itself is not used for
            ' the deletion.
            Eintrag = (From d In MeinValdaRexBenutzerContext.Diagnoses Where d.DiagnoseId = PiEintrag.DiagnoseId).ToArray

            If Eintrag.Count = 1 Then
                Log.Loggen($"Die Diagnose mit der ID {PiEintrag.DiagnoseId} konnte gefunden werden. Sie wird nun gelöscht.", , "Info")

                'Eintrag löschen
                Using ValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                    ' Remove is given a new instance that carries only the key, in a second
                    ' context. SaveChanges then deletes by DiagnoseId, and the row loaded into the
                    ' outer context plays no part.
                    ValdaRexBenutzerContext.Diagnoses.Remove(New ValdaRex_statisch.ModelsBenutzer.Diagnose With {.DiagnoseId = PiEintrag.DiagnoseId})
                    ValdaRexBenutzerContext.SaveChanges()
                End Using

                Return True
            Else
                Log.Loggen($"Die Diagnose mit der ID {PiEintrag.DiagnoseId} konnte NICHT gefunden werden.", , "Fehler")
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Lets the user pick a template and returns the file name without its path. It returns Nothing
    ''' when the dialog is cancelled, when the file cannot be opened, or when the user refuses to
    ''' overwrite an existing file. No file is copied here. Only the pending source path for the
    ''' button in PiKnopf is recorded.
    ''' </summary>
    Public Function VorlagenDateiSuchen(PiKnopf As Button) As String
        'Funktion soll eine ausgewählte Dateinamen in die dafür vorgesehen Spalte schreiben.
        'Das Kopieren der ausgewählten Datei in das Systemvolumen erfolgt später in VorlagenDateienKopieren.
        'Prüfung auf Existenz der ausgewählten Datei im Zielverzeichnis muss vorher erfolgen und ggf. muss eine Rückfrage etc. erfolgen.

        Dim OpenFileDialog As New OpenFileDialog()
        Dim TMPquellpfadDateiname As String
        Dim TMPpfad As String
        ' The file is opened only to prove that it can be read. The Finally block closes the
        ' stream on every path.
        Dim myStream As System.IO.Stream = Nothing

        Dim Antwort As MsgBoxResult

        ' DialogPfad is not read again after this line. The dialog gets its start folder from
        ' ProgrammParameter.PfadDiagnosen directly.
        Dim DialogPfad As String = ProgrammParameter.PfadDiagnosen
        OpenFileDialog.InitialDirectory = ProgrammParameter.PfadDiagnosen

        OpenFileDialog.Filter = "docx Dateien (*.docx)|*.docx|Alle Dateien (*.*)|*.*"
        OpenFileDialog.RestoreDirectory = True
        Log.Loggen("Dateisuchdialog wird geöffnet.", , "Info")

        If OpenFileDialog.ShowDialog() = DialogResult.OK Then

            Try
                myStream = OpenFileDialog.OpenFile()

                If Not (myStream Is Nothing) Then
                    'erfolgreicher Einlesevorgang
                    Log.Loggen("Es wurde eine Datei ausgewählt.", , "Info")

                    TMPquellpfadDateiname = OpenFileDialog.FileName
                    ' Replace strips the file name and leaves the folder with its trailing
                    ' separator. For example, "D:\Vorlagen\X.docx" becomes "D:\Vorlagen\". The
                    ' comparison below is a plain string comparison, so the file counts as already
                    ' in place only if PfadDiagnosen is written exactly the same way.
                    TMPpfad = Replace(TMPquellpfadDateiname, OpenFileDialog.SafeFileName, "")
                    'Prüfen ob sich die ausgewählte Datei im gewünschten Verzeichnis befindet
                    'Ist das nicht der Fall, dann kopieren
                    If TMPpfad <> ProgrammParameter.PfadDiagnosen Then
                        'Befindet sich nicht im Zielverzeichnis
                        Log.Loggen("Ausgewählte Datei befindet sich nicht im Quellenverzeichnis. sie muss kopiert werden", , "Info")

                        ' PfadDiagnosen is joined to the file name directly, so the code expects
                        ' that path to end with a separator. The only effect here is the question
                        ' about overwriting. The copy itself happens later.
                        If My.Computer.FileSystem.FileExists(ProgrammParameter.PfadDiagnosen & OpenFileDialog.SafeFileName) Then
                            'Abfrage ob Datei überschrieben werden soll
                            Log.Loggen("Eine Datei mit gleichem Namen befindet sich bereits im Quellenverzeichnis. Überschreiben?", , "Info")
                            Antwort = MsgBox("Datei " & OpenFileDialog.SafeFileName & " existiert bereits im Quellenverzeichnis. Soll die existierende Datei überschrieben werden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Datei überschreiben?")

                            If Antwort = MsgBoxResult.No Then
                                'Abbruch
                                Log.Loggen("Existierende Datei soll nicht überschrieben werden. Abbruch.", , "Info")
                                MsgBox("Datei wird nicht kopiert und nicht überschrieben.", MsgBoxStyle.Information, "Abbruch")
                                Return Nothing
                            End If
                        End If
                        'Quellpfad für das spätere Kopieren merken
                        Log.Loggen("Datei wird kopiert und ggf. überschrieben.", , "Info")
                        ' The button name picks which pending field gets the path. Any other
                        ' button name records nothing but still returns the file name.
                        Select Case PiKnopf.Name
                            Case "btnDiagnoseDateiSuchen"
                                QuellpfadDiagnoseDatei = TMPquellpfadDateiname
                            Case "btnChecklisteDateiSuchen"
                                QuellpfadChecklisteDatei = TMPquellpfadDateiname
                        End Select

                        Return OpenFileDialog.SafeFileName  'Dateiname (ohne Pfad)
                    Else
                        ' The chosen file is already in the target folder, so there is nothing to
                        ' copy. The pending path for this button is cleared so that an earlier
                        ' selection is not copied over it later.
                        Select Case PiKnopf.Name
                            Case "btnDiagnoseDateiSuchen"
                                QuellpfadDiagnoseDatei = ""
                            Case "btnChecklisteDateiSuchen"
                                QuellpfadChecklisteDatei = ""
                        End Select
                        Return OpenFileDialog.SafeFileName  'Dateiname (ohne Pfad)
                    End If
                End If

            Catch ex As Exception
                ' Read errors are reported to the user and are not logged. The caller gets
                ' Nothing, the same as on a cancel.
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
                Return Nothing
            Finally
                If myStream IsNot Nothing Then myStream.Close()
            End Try

        End If

        ' Reached when the dialog was not confirmed with OK, or when OpenFile returned Nothing.
        Return Nothing

    End Function

    ''' <summary>
    ''' Copies each pending template into PfadDiagnosen and overwrites any existing file. A pending
    ''' field that is empty counts as success. The result is True only when both copies succeeded or
    ''' were not needed. A field is reset only after its copy succeeds, so a failed copy stays
    ''' pending until SetzeStatus clears it.
    ''' </summary>
    Public Function VorlagenDateienKopieren() As Boolean

        Dim strDateinameOneDriveVorlage As String
        Dim blnOperationDiagnoseErfolgreich As Boolean = False
        Dim blnOperationChecklisteErfolgreich As Boolean = False


        If QuellpfadDiagnoseDatei <> "" Then
            Try

                ' The target name comes from MeineTools.ErmittleDateiname applied to the full
                ' source path. The target folder is always PfadDiagnosen, whichever folder the
                ' source was in.
                strDateinameOneDriveVorlage = MeineTools.ErmittleDateiname(QuellpfadDiagnoseDatei)
                My.Computer.FileSystem.CopyFile(QuellpfadDiagnoseDatei, ProgrammParameter.PfadDiagnosen & strDateinameOneDriveVorlage, overwrite:=True)
                Log.Loggen("Das Kopieren der Datei " & strDateinameOneDriveVorlage & " war erfolgreich.", , "Info")
                QuellpfadDiagnoseDatei = ""
                blnOperationDiagnoseErfolgreich = True
            Catch ex As Exception
                Log.Loggen("Beim Kopieren trat ein Fehler auf: " & ex.Message, , "Fehler")
                blnOperationDiagnoseErfolgreich = False
            End Try
        Else
            ' Nothing was pending for the diagnosis template, so this half of the result counts as
            ' successful.
            blnOperationDiagnoseErfolgreich = True
        End If

        If QuellpfadChecklisteDatei <> "" Then
            Try

                strDateinameOneDriveVorlage = MeineTools.ErmittleDateiname(QuellpfadChecklisteDatei)
                My.Computer.FileSystem.CopyFile(QuellpfadChecklisteDatei, ProgrammParameter.PfadDiagnosen & strDateinameOneDriveVorlage, overwrite:=True)
                Log.Loggen("Das Kopieren der Datei " & strDateinameOneDriveVorlage & " war erfolgreich.", , "Info")
                QuellpfadChecklisteDatei = ""
                blnOperationChecklisteErfolgreich = True
            Catch ex As Exception
                Log.Loggen("Beim Kopieren trat ein Fehler auf: " & ex.Message, , "Fehler")
                blnOperationChecklisteErfolgreich = False
            End Try
        Else
            blnOperationChecklisteErfolgreich = True
        End If

        ' Both flags are always set before this point, so the result reflects both copy attempts.
        If blnOperationDiagnoseErfolgreich And blnOperationChecklisteErfolgreich Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes both template files of a diagnosis from PfadDiagnosen. The result is True only if
    ''' the diagnosis file was deleted. A diagnosis file that is missing on disk counts as a failure
    ''' and is shown in a message box. The check list does not turn the result to False when its
    ''' name is empty or its file is missing.
    ''' </summary>
    Public Function VorlagenDateienLoeschen(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose) As Boolean

        Dim blnLoeschErfolgDiagnose As Boolean
        Dim blnLoeschErfolgChecklist As Boolean
        Dim strPfadDateinameDiagnose As String
        Dim strPfadDateinameChecklist As String

        ' The file name comes from the record passed in, so this has to run while that record
        ' still holds the file names, for example before the row is deleted.
        strPfadDateinameDiagnose = ProgrammParameter.PfadDiagnosen & PiDiagnose.DiagnoseDiagnosedateiname

        If My.Computer.FileSystem.FileExists(strPfadDateinameDiagnose) Then
            'File existiert
            Log.Loggen("Die Datei " & PiDiagnose.DiagnoseDiagnosedateiname & " existiert im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge gelöscht werden.", , "Info")
            Try
                My.Computer.FileSystem.DeleteFile(strPfadDateinameDiagnose)
                Log.Loggen("Löschen war erfolgreich.", , "Info")
                blnLoeschErfolgDiagnose = True
            Catch ex As Exception
                MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
                Log.Loggen("Löschen war nicht erfolgreich. Meldung: " & ex.Message, , "Info")
                blnLoeschErfolgDiagnose = False
            End Try
        Else
            Log.Loggen("Die Datei " & PiDiagnose.DiagnoseDiagnosedateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge nicht gelöscht werden.", , "Fehler")
            MsgBox("Die Datei " & PiDiagnose.DiagnoseDiagnosedateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge nicht gelöscht werden.", MsgBoxStyle.Exclamation, "Fehler")
            blnLoeschErfolgDiagnose = False
        End If

        ' An empty check list name means the diagnosis has no check list, so nothing is deleted
        ' and this half counts as successful.
        If PiDiagnose.DiagnoseChecklistedateiname <> "" Then

            strPfadDateinameChecklist = ProgrammParameter.PfadDiagnosen & PiDiagnose.DiagnoseChecklistedateiname

            If My.Computer.FileSystem.FileExists(strPfadDateinameChecklist) And (strPfadDateinameChecklist <> "") Then
                'File existiert
                Log.Loggen("Die Datei " & PiDiagnose.DiagnoseChecklistedateiname & " existiert im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge gelöscht werden.", , "Info")
                Try
                    My.Computer.FileSystem.DeleteFile(strPfadDateinameChecklist)
                    Log.Loggen("Löschen war erfolgreich.", , "Info")
                    blnLoeschErfolgChecklist = True
                Catch ex As Exception
                    MsgBox("Datei kann nicht gelesen werden. Originale Fehlermeldung: " & ex.Message, MsgBoxStyle.Exclamation, "Fehler")
                    Log.Loggen("Löschen war nicht erfolgreich. Meldung: " & ex.Message, , "Info")
                    blnLoeschErfolgChecklist = False
                End Try
            Else
                Log.Loggen("Die Datei " & PiDiagnose.DiagnoseChecklistedateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge nicht gelöscht werden.", , "Fehler")
                MsgBox("Die Datei " & PiDiagnose.DiagnoseChecklistedateiname & " existiert nicht im Ordner " & ProgrammParameter.PfadDiagnosen & " und kann demzufolge nicht gelöscht werden.", MsgBoxStyle.Exclamation, "Fehler")
                ' A check list file that is missing on disk is reported to the user, but this half
                ' still counts as successful.
                blnLoeschErfolgChecklist = True
            End If
        Else
            blnLoeschErfolgChecklist = True
        End If

        ' Only a failed diagnosis deletion or a failed check list deletion makes the method return
        ' False.
        If blnLoeschErfolgChecklist And blnLoeschErfolgDiagnose Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the new stored value for the diagnosis check list after the selected item's check
    ''' mark changed, but does not store it. With no selected item, the current value is returned
    ''' unchanged. lblDiagnosen is searched on the whole form, nested containers included. Its text
    ''' is built by AktualisiereDiagnoseLabel from HoleAktuellenDialogInhaltDB,
    ''' not from the value returned here.
    ''' </summary>
    Public Function SetzeDiagnosen(ByRef PiDiagnosenCheckedlistbox As CheckedListBox) As String

        Dim MeineTools As New cTools
        Dim MeinAktuellerDialogInhalt As cTools.sDialogInhalt
        Dim strDiagnoseBezeichnung As String
        Dim intDiagnoseId As Integer
        Dim blnIsChecked As Boolean
        Dim strFormularfeldwert As String

        Dim MyData As ValdaRex_statisch.ModelsBenutzer.Diagnose

        ' The selection is read before the database is queried. A SelectedIndex of -1 returns the
        ' stored value unchanged.
        Dim intSelectedIndex As Integer = PiDiagnosenCheckedlistbox.SelectedIndex

        MeinAktuellerDialogInhalt = MeinDialog.HoleAktuellenDialogInhaltDB(PiDiagnosenCheckedlistbox.Name)

        If intSelectedIndex = -1 Then
            Return MeinAktuellerDialogInhalt.DialogfeldWertWert
        End If

        ' The list items have to be Diagnose entities, as BefuelleCheckedListboxDiagnosen binds
        ' them. Any other item type fails this conversion.
        MyData = PiDiagnosenCheckedlistbox.SelectedItem

        'Daten aus Listbox holen
        strDiagnoseBezeichnung = MyData.DiagnoseBezeichnung
        intDiagnoseId = MyData.DiagnoseId
        ' The check mark is read at the moment of the call. The same item can therefore be added
        ' or removed depending on when the caller runs this method.
        blnIsChecked = PiDiagnosenCheckedlistbox.GetItemChecked(intSelectedIndex)
        strFormularfeldwert = MeinAktuellerDialogInhalt.DialogfeldWertWert

        If blnIsChecked Then
            ' The stored value lists diagnosis IDs, each followed by a comma, e.g. "3,12,". An ID
            ' is appended only if it is not already in the list as a whole entry, and unchecking
            ' deletes that entry only, so 2 neither matches nor shortens 12.
            If InStr("," & strFormularfeldwert, "," & intDiagnoseId & ",") = 0 Then
                strFormularfeldwert = strFormularfeldwert & intDiagnoseId & ","
            End If
        Else
            'DiagnoseID Position aus Wert löschen
            strFormularfeldwert = Mid(Replace("," & strFormularfeldwert, "," & intDiagnoseId & ",", ","), 2)
            'Prüfung ob ganzer Wert gelöscht wurde.
            If strFormularfeldwert = "" Then
                ' An empty list is returned as Nothing and not as "".
                ' EntferneDiagnoseAusAktuellerDialoginhalt leaves "" in the same situation.
                strFormularfeldwert = Nothing
            End If
        End If

        'Diagnosenanzeigelabel aktualisieren
        MeineTools.ErmittleForm(PiDiagnosenCheckedlistbox).Controls.Find("lblDiagnosen", True)(0).Text = AktualisiereDiagnoseLabel(PiDiagnosenCheckedlistbox)

        Return strFormularfeldwert

    End Function

    ''' <summary>
    ''' Finds a single diagnosis either by ID or by its name, compared without regard to case.
    ''' Exactly one matching row is required. For example, if the ID matches one row and the name
    ''' matches a different row, two rows come back and the result is Nothing.
    ''' AktualisiereDiagnoseLabel uses the DiagnoseBezeichnung of the result without checking it for
    ''' Nothing.
    ''' </summary>
    Public Function HoleDiagnoseDatensatz(PiDiagnoseDatensatzGesucht As ValdaRex_statisch.ModelsBenutzer.Diagnose) As ValdaRex_statisch.ModelsBenutzer.Diagnose

        Log.Loggen($"Hole Diagnosedatensatz zur Diagnose (ID={PiDiagnoseDatensatzGesucht.DiagnoseId}, DiagnoseBezeichnung={PiDiagnoseDatensatzGesucht.DiagnoseBezeichnung})", , "Info")

        Dim lngZuSuchendeDiagnoseId As Long = PiDiagnoseDatensatzGesucht.DiagnoseId
        ' The name is upper-cased here, and the row names are upper-cased with ToUpper in the
        ' query, so "angst" and "Angst" match each other.
        Dim lngZuSuchendeDiagnoseBezeichnung As String = UCase(PiDiagnoseDatensatzGesucht.DiagnoseBezeichnung)

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            ' The two conditions are joined with Or, so either one alone is enough to match a row.
            Dim DiagnoseDatensatz As ValdaRex_statisch.ModelsBenutzer.Diagnose() = (From d In MeinValdaRexBenutzerContext.Diagnoses Where d.DiagnoseId = lngZuSuchendeDiagnoseId Or d.DiagnoseBezeichnung.ToUpper() = lngZuSuchendeDiagnoseBezeichnung).ToArray

            If DiagnoseDatensatz.Count = 1 Then
                'Erfolgreich
                Log.Loggen($"Bezeichnung zur Diagnose (ID={lngZuSuchendeDiagnoseId}, DiagnoseBezeichnung={lngZuSuchendeDiagnoseBezeichnung}) konnte ermittelt werden.", , "Info")
                Return DiagnoseDatensatz(0)
            Else
                'Fehler
                Log.Loggen($"Bezeichnung zur Diagnose (ID={lngZuSuchendeDiagnoseId}, DiagnoseBezeichnung={lngZuSuchendeDiagnoseBezeichnung}) konnte nicht ermittelt werden.", , "Fehler")
                Return Nothing
            End If
        End Using
    End Function

    ''' <summary>
    ''' Builds the label text: the heading "Diagnosen:" followed by one line per ID found in the
    ''' stored dialog value. Each ID is looked up through HoleDiagnoseDatensatz, using an entity
    ''' that carries only that ID.
    ''' </summary>
    Public Function AktualisiereDiagnoseLabel(ByRef PiCheckedListbox As CheckedListBox) As String

        Dim strNeuerDiagnoseninhalt As String = "Diagnosen:" & vbNewLine

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            Dim MyAktuellerCheckedListboxInhalt As String = MeinDialog.HoleAktuellenDialogInhaltDB(PiCheckedListbox.Name).DialogfeldWertWert
            ' Because each entry ends with a comma, "3,12," splits into "3", "12" and a trailing
            ' empty element. The check below skips that empty element.
            Dim DiagnosePositionen() As String = Split(MyAktuellerCheckedListboxInhalt, ",")
            Dim MeinDiagnoseDatensatz As ValdaRex_statisch.ModelsBenutzer.Diagnose

            For Each Diagnose In DiagnosePositionen

                If Diagnose <> "" Then
                    'Diagnosedatensatz abrufen
                    MeinDiagnoseDatensatz = New ValdaRex_statisch.ModelsBenutzer.Diagnose With {.DiagnoseId = CInt(Diagnose)}
                    strNeuerDiagnoseninhalt = strNeuerDiagnoseninhalt & HoleDiagnoseDatensatz(MeinDiagnoseDatensatz).DiagnoseBezeichnung & vbNewLine
                End If
            Next

        End Using

        Return strNeuerDiagnoseninhalt

    End Function

    ''' <summary>
    ''' Groups are sorted by DiagnosegruppeSort. With PiMitAlles set to False, the group named
    ''' "Alles" is left out; the assignment methods link every diagnosis to that group by themselves
    ''' anyway. An empty result returns Nothing.
    ''' </summary>
    Public Function LiesDiagnoseGruppen(Optional PiMitAlles As Boolean = True) As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe)

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            Dim DiagnoseGruppenListe As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe)

            If PiMitAlles Then
                DiagnoseGruppenListe = (From dg In MeinValdaRexBenutzerContext.Diagnosegruppes Order By dg.DiagnosegruppeSort).ToList
            Else
                ' The exclusion compares the name with "Alles" exactly. A group spelled
                ' differently would remain in the list.
                DiagnoseGruppenListe = (From dg In MeinValdaRexBenutzerContext.Diagnosegruppes Where dg.DiagnosegruppeBezeichnung <> "Alles" Order By dg.DiagnosegruppeSort).ToList
            End If


            If DiagnoseGruppenListe.Count > 0 Then
                Log.Loggen("Die Werte für die CheckedListbox clbDiagnoseGruppe konnten ermittelt werden.", , "Info")
                Return DiagnoseGruppenListe
            Else
                Log.Loggen("Die Werte für die CheckedListbox clbDiagnoseGruppe konnten NICHT ermittelt werden.", , "Fehler")
                Return Nothing
            End If
        End Using
    End Function

    ''' <summary>
    ''' Removes every link row of one diagnosis, including the link to "Alles". It returns True even
    ''' when there were no rows to remove. Errors are logged and turned into False.
    ''' </summary>
    Public Function LoescheDiagnoseGruppenZuordnungen(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose) As Boolean

        Dim lngDiagnoseId As Long = PiDiagnose.DiagnoseId

        Try
            Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                Dim MyData As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe)
                MyData = (From dg In MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes Where dg.DiagnoseId = lngDiagnoseId).ToList
                ' All loaded rows are removed with a single SaveChanges call.
                MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes.RemoveRange(MyData)
                MeinValdaRexBenutzerContext.SaveChanges()

                Return True
            End Using

        Catch ex As Exception
            Log.Loggen($"Fehler beim Löschen der Diagnosegruppenzuordnungen. Fehlermeldung: {ex.Message}", , "Fehler")
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Links a diagnosis first to the group "Alles" and then to each group checked in the list. The
    ''' method adds rows without checking for links that already exist, so it suits a freshly
    ''' inserted diagnosis or one whose links LoescheDiagnoseGruppenZuordnungen has just removed. A
    ''' checked "Alles" item in the list would add a second link to that group.
    ''' </summary>
    Public Function ErstelleDiagnoseGruppenZuordnungen(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose, PiDiagnoseGruppeCheckedListbox As CheckedListBox) As Boolean


        ' The context is disposed in Finally instead of a Using block. That includes the early
        ' Return False path. A query exception is not caught here and reaches the caller after the
        ' dispose.
        Dim MeinValdaRexBenutzerContext As ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext = New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext

        Dim MyAlleData As ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe()
        Dim lngAlles As Integer

        Dim NeueZuordnung As ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe

        'Daten für DiagnosegruppeId von Alles holen
        Try
            ' The "Alles" group is found by its name. Unless exactly one group has that name, no
            ' link at all is created and the method returns False.
            MyAlleData = (From dg In MeinValdaRexBenutzerContext.Diagnosegruppes Where dg.DiagnosegruppeBezeichnung = "Alles").ToArray

            If MyAlleData.Count = 1 Then
                'Erfolgreich
                lngAlles = MyAlleData(0).DiagnosegruppeId
            Else
                'Fehler
                Log.Loggen("DiagnosegruppeId für den Eintrag 'Alles' konnte nicht ermittelt werden.", , "Fehler")
                Return False
            End If

            'Zuordnung Diagnose zu Diagnosegruppe 1 = Alles erstellen
            NeueZuordnung = New ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe
            With NeueZuordnung
                .DiagnosegruppeId = lngAlles
                .DiagnoseId = PiDiagnose.DiagnoseId
            End With
            MeinValdaRexBenutzerContext.Add(NeueZuordnung)
            MeinValdaRexBenutzerContext.SaveChanges()

        Finally
            MeinValdaRexBenutzerContext.Dispose()
        End Try

        'Neuer Context
        Dim WeitereDiagnoseGruppeId As Integer
        ' A fresh context is used for the checked groups. SaveChanges runs once per item, so an
        ' exception part-way through leaves the links saved before it in the database.
        Using MeinValdaRexBenutzerContextNeu As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            'Zuordnungen zu alle weiteren Gruppen erstellen
            For Each DiagnoseGruppe As ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe In PiDiagnoseGruppeCheckedListbox.CheckedItems
                WeitereDiagnoseGruppeId = DiagnoseGruppe.DiagnosegruppeId
                NeueZuordnung = New ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe
                With NeueZuordnung
                    .DiagnosegruppeId = WeitereDiagnoseGruppeId
                    .DiagnoseId = PiDiagnose.DiagnoseId
                End With
                MeinValdaRexBenutzerContextNeu.Add(NeueZuordnung)
                MeinValdaRexBenutzerContextNeu.SaveChanges()
            Next
        End Using

        ' Returns True even when no group is checked. In that case only the link to "Alles"
        ' exists.
        Return True

    End Function

    ''' <summary>
    ''' Only the name and the diagnosis file name are required. The check list file and the search
    ''' terms may stay empty. A value made only of spaces still counts as filled in.
    ''' </summary>
    Public Function DialogEintraegePruefen() As Boolean

        'Suchbegriffe sind optional
        If frmDiagnose.txtBezeichnung.Text = "" Then
            Return False
        ElseIf frmDiagnose.txtDiagnoseDateiname.Text = "" Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Unchecks every item and then checks each item whose DiagnosegruppeId appears in a link row
    ''' of the diagnosis. Every link row is compared against every item. If no link rows exist,
    ''' every item stays unchecked and the method logs an error.
    ''' </summary>
    Public Sub DiagnoseGruppenCheckListboxAktualisieren(ByRef PiCheckedListbox As CheckedListBox, PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose)

        AlleElementeAbhaken(PiCheckedListbox)

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            Dim Zuordnungen() As ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe = (From dzdg In MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes Where dzdg.DiagnoseId = PiDiagnose.DiagnoseId).ToArray
            If Zuordnungen.Count > 0 Then
                'Datensätze vorhanden
                For Each Zuordnung In Zuordnungen
                    'Alle Einträge mit der gleichen DiagnosegruppeId haken
                    For index = 0 To PiCheckedListbox.Items.Count - 1
                        If CType(PiCheckedListbox.Items(index), ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe).DiagnosegruppeId = Zuordnung.DiagnosegruppeId Then
                            ' IndexOf on the item at position index finds the first equal item.
                            ' That is index itself as long as no item appears twice in the list.
                            PiCheckedListbox.SetItemChecked(PiCheckedListbox.Items.IndexOf(PiCheckedListbox.Items(index)), True)
                            Log.Loggen($"Index von {CType(PiCheckedListbox.Items(index), ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe).DiagnosegruppeBezeichnung} ist {PiCheckedListbox.Items.IndexOf(PiCheckedListbox.Items(index))}", , "Info")
                        End If
                    Next
                Next
            Else
                Log.Loggen($"Zur Diagnose {PiDiagnose.DiagnoseBezeichnung} konnten keine verknüpften Diagnosegruppen gefunden werden.", , "Fehler")
                Exit Sub
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Makes the link rows match the check marks. A checked item gets a link if it has none, and an
    ''' unchecked item loses its link. After that, a link to "Alles" is ensured. For example, with
    ''' groups 2 and 3 in the list, only 2 checked, and existing links to Alles and 3, a link to 2
    ''' is added, the link to 3 is deleted, and the link to Alles is kept.
    ''' </summary>
    Public Sub PruefeUndSetzeDiagnoseGruppenZuordnungen(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose, PiCheckedListbox As CheckedListBox)

        Dim lngDiagnoseId As Long = PiDiagnose.DiagnoseId
        For index = 0 To PiCheckedListbox.Items.Count - 1
            Dim lngDiagnoseGruppe As Long
            Dim strDiagnoseGruppeBezeichnung As String

            lngDiagnoseGruppe = CType(PiCheckedListbox.Items(index), ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe).DiagnosegruppeId
            strDiagnoseGruppeBezeichnung = CType(PiCheckedListbox.Items(index), ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe).DiagnosegruppeBezeichnung
            ' Each item uses its own context and saves immediately, so any changes made before an
            ' exception stay in the database.
            If PiCheckedListbox.GetItemChecked(index) Then
                'Häkchen ist gesetzt, d.h. Zuordnung Diagnose zu Diagnosegruppe muss existieren
                Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                    Dim Datensatz() As ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe = (From dzdg In MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes Where dzdg.DiagnosegruppeId = lngDiagnoseGruppe And dzdg.DiagnoseId = lngDiagnoseId).ToArray
                    If Datensatz.Count = 1 Then
                        'Es existiert die Zuordnung der Diagnose zur Gruppe. Alles ok (und nichts muss gemacht werden).
                        Log.Loggen($"Es existiert eine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe {strDiagnoseGruppeBezeichnung}. Nichts muss unternommen werden.", , "Info")
                    Else
                        'Es existiert die Zuordnung der Diagnose zur Gruppe NICHT. Dann soll Zuordnung erstellt werden.
                        Log.Loggen($"Es existiert keine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe {strDiagnoseGruppeBezeichnung}. Die Zuordnung wird nun vorgenommen.", , "Info")
                        Dim NeueZuordnung As New ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe
                        With NeueZuordnung
                            .DiagnoseId = lngDiagnoseId
                            .DiagnosegruppeId = lngDiagnoseGruppe
                        End With
                        MeinValdaRexBenutzerContext.Add(NeueZuordnung)
                        MeinValdaRexBenutzerContext.SaveChanges()
                    End If

                End Using
            Else
                'Häkchen ist NICHT gesetzt, d.h. Zuordnung Diagnose zu Diagnosegruppe MUSS NICHT existieren, falls existent, soll die Zuordnung gelöscht werden.
                Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                    Dim Datensatz() As ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe = (From dzdg In MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes Where dzdg.DiagnosegruppeId = lngDiagnoseGruppe And dzdg.DiagnoseId = lngDiagnoseId).ToArray
                    ' If several link rows exist for the same pair, only the first one,
                    ' Datensatz(0), is deleted.
                    If Datensatz.Count = 0 Then
                        'Es existiert die Zuordnung der Diagnose zur Gruppe NICHT. Soll lt. Beschreibung nicht der Fall sein und demzufolge ist Nichts zu tun.
                        Log.Loggen($"Es existiert keine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe {strDiagnoseGruppeBezeichnung}. Nichts muss unternommen werden.", , "Info")
                    Else
                        'Es existiert die Zuordnung der Diagnose zur Gruppe. Soll aber lt. Beschreibung nicht der Fall sein und demzufolge muss sie gelöscht werden.
                        Log.Loggen($"Es existiert eine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe {strDiagnoseGruppeBezeichnung}. Die Zuordnung wird nun gelöscht.", , "Info")
                        'Löschen über den Entry-Status in einem eigenen Context
                        Dim DiagnoseZuDiagnosegruppe As New ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe With {.DiagnosezudiagnosegruppeId = Datensatz(0).DiagnosezudiagnosegruppeId}
                        ' Deleting via a key-only instance in a third context is deliberate.
                        ' MeinValdaRexBenutzerContext already tracks the row loaded into
                        ' Datensatz, and attaching a second instance with the same key there would
                        ' throw. Marked Deleted, SaveChanges deletes by DiagnosezudiagnosegruppeId
                        ' without loading the row again.
                        Using MeinValdaRexBenutzerContext1 As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                            MeinValdaRexBenutzerContext1.Entry(DiagnoseZuDiagnosegruppe).State = EntityState.Deleted
                            MeinValdaRexBenutzerContext1.SaveChanges()
                        End Using
                    End If
                End Using

            End If
        Next

        'Diagnosen müssen immer auch der Diagnosegruppe Alles zugeordnet sein
        Dim lngDiagnoseGruppeAlles As Integer
        Dim MyAlleData As ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe()
        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            'Daten für DiagnosegruppeId von Alles holen

            MyAlleData = (From dg In MeinValdaRexBenutzerContext.Diagnosegruppes Where dg.DiagnosegruppeBezeichnung = "Alles").ToArray
            ' If "Alles" cannot be found exactly once, the method stops. The changes the loop made
            ' for the checked items have already been saved at that point.
            If MyAlleData.Count = 1 Then
                'Erfolgreich
                lngDiagnoseGruppeAlles = MyAlleData(0).DiagnosegruppeId
            Else
                'Fehler
                Log.Loggen("DiagnosegruppeId für den Eintrag 'Alles' konnte nicht ermittelt werden.", , "Fehler")
                Exit Sub
            End If

            'Daten für DiagnoseGruppeId und DiagnoseId suchen

            Dim Datensatz() As ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe = (From dzdg In MeinValdaRexBenutzerContext.Diagnosezudiagnosegruppes Where dzdg.DiagnosegruppeId = lngDiagnoseGruppeAlles And dzdg.DiagnoseId = lngDiagnoseId).ToArray

            ' If the "Alles" item is in the list and unchecked, the loop above has already deleted
            ' its link. In that case this check finds no row, and the link is created again with a
            ' new key.
            If Datensatz.Count = 1 Then
                'Erfolgreich
                Log.Loggen($"Es existiert eine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe Alles existiert bereits. Alles OK.", , "Info")
                Exit Sub
            Else
                'Zuordnung Diagnose zu Diagnosegruppe Alles erstellen
                Log.Loggen($"Es existiert keine Zuordnung der Diagnose {PiDiagnose.DiagnoseBezeichnung} zur Diagnosegruppe Alles existiert noch nicht. Sie wird nun angelegt.", , "Info")
                Dim NeueZuordnung As New ValdaRex_statisch.ModelsBenutzer.Diagnosezudiagnosegruppe
                With NeueZuordnung
                    .DiagnosegruppeId = lngDiagnoseGruppeAlles
                    .DiagnoseId = lngDiagnoseId
                End With
                MeinValdaRexBenutzerContext.Add(NeueZuordnung)
                MeinValdaRexBenutzerContext.SaveChanges()
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Removes the check mark from every item. DiagnoseGruppenCheckListboxAktualisieren calls this
    ''' before it sets the marks that come from the database.
    ''' </summary>
    Public Sub AlleElementeAbhaken(ByRef PiCheckedListbox As CheckedListBox)

        For index = 0 To (PiCheckedListbox.Items.Count - 1)
            PiCheckedListbox.SetItemChecked(PiCheckedListbox.Items.IndexOf(PiCheckedListbox.Items(index)), False)
        Next

    End Sub

    Public Sub BefuelleComboboxDiagnoseGruppe(ByRef PiFormularObjekt As ComboBox)

        ' WinForms does not allow Items to be changed while a DataSource is set, so the binding is
        ' removed before Items.Clear.
        PiFormularObjekt.DataSource = Nothing   'Dataquelle zurücksetzen
        PiFormularObjekt.Items.Clear()          'Inhalt löschen

        ' Calls LiesDiagnoseGruppen with its default, so the "Alles" group is included here. A
        ' Nothing result leaves the combobox without items.
        Dim MyData As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnosegruppe) = LiesDiagnoseGruppen()

        PiFormularObjekt.DataSource = MyData
        PiFormularObjekt.DisplayMember = "DiagnosegruppeBezeichnung"
        PiFormularObjekt.ValueMember = "DiagnosegruppeId"
        ' Binding a list selects its first entry, so the selection is reset to show no group.
        PiFormularObjekt.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Binds the catalogue as Diagnose entities. SetzeDiagnosen and SetzeAktuellenDialoginhalt rely
    ''' on that when they convert SelectedItem. Rebinding removes all check marks.
    ''' </summary>
    Public Sub BefuelleCheckedListboxDiagnosen(ByRef PiFormularObjekt As CheckedListBox)

        'Vorbereitung
        PiFormularObjekt.DataSource = Nothing   'Dataquelle zurücksetzen
        PiFormularObjekt.Items.Clear()          'Inhalt löschen

        'Befüllung Objekt
        Dim MyData As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnose) = LiesDiagnosen()

        PiFormularObjekt.DataSource = MyData
        PiFormularObjekt.DisplayMember = "DiagnoseBezeichnung"
        PiFormularObjekt.ValueMember = "DiagnoseId"

    End Sub

    ''' <summary>
    ''' Passes the call on to SetzeAktuellenDialoginhalt and does nothing else.
    ''' </summary>
    Public Sub AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(ByRef PiCheckedListboxDiagnose As CheckedListBox)

        SetzeAktuellenDialoginhalt(PiCheckedListboxDiagnose)

    End Sub

    ''' <summary>
    ''' Adds or removes the selected diagnosis in the stored dialog content, depending on its check
    ''' mark, and then rebuilds the label from the stored value. An item has to be selected first,
    ''' because GetItemChecked throws for a SelectedIndex of -1. Unlike SetzeDiagnosen, this method
    ''' writes to the database itself.
    ''' </summary>
    Private Sub SetzeAktuellenDialoginhalt(ByRef PiCheckedListboxDiagnose As CheckedListBox)

        Dim MeineTools As New cTools
        Dim MeineSelectedDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose = PiCheckedListboxDiagnose.SelectedItem

        If PiCheckedListboxDiagnose.GetItemChecked(PiCheckedListboxDiagnose.SelectedIndex) Then
            'Item ist aktiviert
            HinzufuegeDiagnoseZuAktuellerDialoginhalt(PiDiagnose:=MeineSelectedDiagnose, PiCheckedListboxDiagnose)
        Else
            'Item ist deaktiviert
            EntferneDiagnoseAusAktuellerDialoginhalt(MeineSelectedDiagnose, PiCheckedListboxDiagnose)
        End If
        'Diagnosenanzeigelabel aktualisieren
        MeineTools.ErmittleForm(PiCheckedListboxDiagnose).Controls.Find("lblDiagnosen", True)(0).Text = SetzeDiagnosenLabel(PiCheckedListboxDiagnose)

    End Sub

    ''' <summary>
    ''' Removes one ID from the comma-terminated list in the current dialog content and saves the
    ''' result. The row is found through the FormularfeldId returned by
    ''' cDialog.HoleFormularObjektId. If no row matches, the method logs an error and stores
    ''' nothing.
    ''' </summary>
    Private Sub EntferneDiagnoseAusAktuellerDialoginhalt(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose, PiCheckedListboxDiagnose As CheckedListBox)

        Dim lngFormularfeldId As Integer
        Dim MeinDialog As New cDialog

        lngFormularfeldId = MeinDialog.HoleFormularObjektId(PiCheckedListboxDiagnose)

        'entferne aus dem aktuellen dialoginhalt die diagnoseid
        Using MeinValdaRexProgrammContext As New ValdaRex_statisch.Models.ZalleVanProgrammContext
            Dim Aktueller_Dialoginhalt() As ValdaRex_statisch.Models.Aktuellerdialoginhalt = (From adi In MeinValdaRexProgrammContext.Aktuellerdialoginhalts Where adi.FormularfeldId = lngFormularfeldId).ToArray
            Dim strFormularfeldwert As String

            If Aktueller_Dialoginhalt.Count = 0 Then
                Log.Loggen($"Der Eintrag für {PiCheckedListboxDiagnose.Name} konnte nicht gefunden werden.", , "Fehler")
                Exit Sub
            End If
            ' If several rows share the FormularfeldId, only the first one is changed.
            strFormularfeldwert = Aktueller_Dialoginhalt(0).FormularfeldwertWert
            ' Removes the whole entry "ID," from the comma-terminated list; e.g. ID 12 turns "3,12,"
            ' into "3,", and ID 2 leaves "12," alone.
            strFormularfeldwert = Mid(Replace("," & strFormularfeldwert, "," & PiDiagnose.DiagnoseId & ",", ","), 2)
            ' A stored Nothing becomes "," after the prefix, nothing is replaced, and Mid returns
            ' "". Removing the last ID also gives "". For example, "12," becomes ",12,", then ",",
            ' and finally "".
            Aktueller_Dialoginhalt(0).FormularfeldwertWert = strFormularfeldwert
            MeinValdaRexProgrammContext.SaveChanges()

        End Using

    End Sub

    ''' <summary>
    ''' Adds one ID to the comma-terminated list in the current dialog content and saves it. The row
    ''' is found by FormularfeldId, while SetzeDiagnosenLabel finds it by FormularfeldName, so both
    ''' lookups must lead to the same row.
    ''' </summary>
    Private Sub HinzufuegeDiagnoseZuAktuellerDialoginhalt(PiDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose, PiCheckedListboxDiagnose As CheckedListBox)

        Dim lngFormularfeldId As Integer
        Dim MeinDialog As New cDialog

        lngFormularfeldId = MeinDialog.HoleFormularObjektId(PiCheckedListboxDiagnose)

        'füge aktuellen dialoginhalt die diagnoseid hinzu
        Using MeinValdaRexProgrammContext As New ValdaRex_statisch.Models.ZalleVanProgrammContext
            ' Only the first row with this FormularfeldId is used below. A missing row is logged
            ' and causes no insert.
            Dim Aktueller_Dialoginhalt() As ValdaRex_statisch.Models.Aktuellerdialoginhalt = (From adi In MeinValdaRexProgrammContext.Aktuellerdialoginhalts Where adi.FormularfeldId = lngFormularfeldId).ToArray
            Dim strFormularfeldwert As String

            If Aktueller_Dialoginhalt.Count = 0 Then
                Log.Loggen($"Der Eintrag für {PiCheckedListboxDiagnose.Name} konnte nicht gefunden werden.", , "Fehler")
                Exit Sub
            End If
            strFormularfeldwert = Aktueller_Dialoginhalt(0).FormularfeldwertWert
            ' Appends the ID only if it is not yet a whole entry of the list, like SetzeDiagnosen,
            ' so a MouseUp on an item that is already checked stores it once. A Nothing value is
            ' concatenated as "", giving e.g. "12,".
            If InStr("," & strFormularfeldwert, "," & PiDiagnose.DiagnoseId & ",") = 0 Then
                strFormularfeldwert = strFormularfeldwert & PiDiagnose.DiagnoseId & ","
            End If

            Aktueller_Dialoginhalt(0).FormularfeldwertWert = strFormularfeldwert
            MeinValdaRexProgrammContext.SaveChanges()
        End Using

    End Sub

    ''' <summary>
    ''' Builds the label text from the dialog-content row with the list's name. It returns "-1" when
    ''' there is no such row or more than one, and the caller writes that value into the label. An
    ''' empty stored value gives only the heading line.
    ''' </summary>
    Public Function SetzeDiagnosenLabel(ByRef PiCheckedListbox As CheckedListBox) As String
        'Label aktualisieren
        Dim strNeuerDiagnosenFormularfeldInhalt As String
        Dim MyCheckboxElementaktuellerDialoginhalt As ValdaRex_statisch.Models.Aktuellerdialoginhalt()
        Dim strFormularfeldname As String = PiCheckedListbox.Name

        Using MeinValdaRexProgrammContext As New ValdaRex_statisch.Models.ZalleVanProgrammContext
            MyCheckboxElementaktuellerDialoginhalt = (From adi In MeinValdaRexProgrammContext.Aktuellerdialoginhalts Where adi.FormularfeldName = strFormularfeldname).ToArray
            If MyCheckboxElementaktuellerDialoginhalt.Count <> 1 Then
                Log.Loggen($"Es konnte kein oder kein eindeutiger Wert für {strFormularfeldname} ermittelt werden.", , "Fehler")
                Return "-1"
            End If

            strNeuerDiagnosenFormularfeldInhalt = "Diagnosen:" & vbNewLine
            ' In VB a Nothing string compares equal to "", so an uninitialised value also returns
            ' just the heading.
            If MyCheckboxElementaktuellerDialoginhalt(0).FormularfeldwertWert = "" Then
                Return strNeuerDiagnosenFormularfeldInhalt
            End If
            ' Left drops the final comma before Split, so no empty element is produced. For
            ' example, "3,12," becomes "3,12" and then {"3","12"}. The value is therefore expected
            ' to end with a comma.
            Dim strArrayDiagnosenIDs() As String = Split(Left(MyCheckboxElementaktuellerDialoginhalt(0).FormularfeldwertWert, Len(MyCheckboxElementaktuellerDialoginhalt(0).FormularfeldwertWert) - 1), ",")

            Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
                For Each element In strArrayDiagnosenIDs
                    ' The implicit conversion from string to Integer throws on an entry that is
                    ' not a number.
                    Dim lngDiagnoseId As Integer = element
                    Dim TempAktuelleDiagnose As ValdaRex_statisch.ModelsBenutzer.Diagnose() = (From d In MeinValdaRexBenutzerContext.Diagnoses Where d.DiagnoseId = lngDiagnoseId).ToArray
                    ' IDs with no matching diagnosis are skipped without a message, so a deleted
                    ' diagnosis simply disappears from the label.
                    If TempAktuelleDiagnose.Count = 1 Then
                        strNeuerDiagnosenFormularfeldInhalt = strNeuerDiagnosenFormularfeldInhalt & TempAktuelleDiagnose(0).DiagnoseBezeichnung & vbNewLine
                    End If
                Next
            End Using

            'Letzten Zeilenumbruch entfernen!
            strNeuerDiagnosenFormularfeldInhalt = Left(strNeuerDiagnosenFormularfeldInhalt, Len(strNeuerDiagnosenFormularfeldInhalt) - 1)

            Return strNeuerDiagnosenFormularfeldInhalt
        End Using

    End Function

    ''' <summary>
    ''' Returns one cWordDokument per diagnosis with Kategorie "Diagnose". A diagnosis with a check
    ''' list name gets a second entry with Kategorie "Diagnose Checkliste". The order is whatever
    ''' the database returns, because the query is not sorted. An empty table returns Nothing.
    ''' </summary>
    Public Function holeAlleWordDiagnosen() As List(Of cWordDokument)

        Dim Log As New cLoggen
        Dim ProgrammParameter As New cProgrammParameter
        Dim WordDiagnosenListe As New List(Of cWordDokument)

        Using MeinValdaRexBenutzerContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext

            'Daten aus der Datenbank auslesen und in der Liste speichern
            Dim DiagnosenListe As List(Of ValdaRex_statisch.ModelsBenutzer.Diagnose) = MeinValdaRexBenutzerContext.Diagnoses.ToList

            'Prüfen ob Daten in liste gelandet sind
            If DiagnosenListe.Count = 0 Then
                'Nicht erfolgreich abgearbeitet
                Log.Loggen("Die Diagnosen konnten NICHT aus der Datenbank ermittelt werden.", , "Fehler")
                Return Nothing
            Else
                Log.Loggen("Die Diagnosen konnten aus der Datenbank ermittelt werden.", , "Info")
                'Daten aus Liste auslesen und in Liste der WordTextmarken einfügen
                For Each Diagnose In DiagnosenListe

                    Dim MeinWordDiagnoseDokument As New cWordDokument
                    'Dateiname
                    MeinWordDiagnoseDokument.Dateiname = Diagnose.DiagnoseDiagnosedateiname
                    MeinWordDiagnoseDokument.Pfad = ProgrammParameter.PfadDiagnosen
                    ' The full path is built by plain concatenation, so it is correct only if
                    ' PfadDiagnosen ends with a separator.
                    MeinWordDiagnoseDokument.PfadDateiname = MeinWordDiagnoseDokument.Pfad & MeinWordDiagnoseDokument.Dateiname
                    MeinWordDiagnoseDokument.Bezeichnung = Diagnose.DiagnoseBezeichnung
                    MeinWordDiagnoseDokument.Kategorie = "Diagnose"
                    WordDiagnosenListe.Add(MeinWordDiagnoseDokument)

                    'Checkliste anlegen, wenn vorhanden
                    If Diagnose.DiagnoseChecklistedateiname <> "" Then
                        Dim MeinWordChecklisteDokument As New cWordDokument
                        'Dateiname
                        MeinWordChecklisteDokument.Dateiname = Diagnose.DiagnoseChecklistedateiname
                        MeinWordChecklisteDokument.Pfad = ProgrammParameter.PfadDiagnosen
                        MeinWordChecklisteDokument.PfadDateiname = MeinWordChecklisteDokument.Pfad & MeinWordChecklisteDokument.Dateiname
                        ' The check list entry carries the name of its diagnosis, so Kategorie is
                        ' the only field that tells the two entries of one diagnosis apart.
                        MeinWordChecklisteDokument.Bezeichnung = Diagnose.DiagnoseBezeichnung
                        MeinWordChecklisteDokument.Kategorie = "Diagnose Checkliste"
                        WordDiagnosenListe.Add(MeinWordChecklisteDokument)
                    End If

                Next

                Return WordDiagnosenListe
            End If
        End Using
    End Function

End Class
