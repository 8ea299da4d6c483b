Imports System.Text.RegularExpressions

''' <summary>
''' MDI parent of the tool. The handlers here keep at most one report form open, and opening one
''' closes the others first. frmBegruessung is the welcome child shown at start and on "Neues
''' Gutachten".
''' </summary>
Public Class mdiHaupt

    '###################################################################################################################
    'Deklaration der benötigten Objekte
    Dim ProgrammParameter As New cProgrammParameter
    ''' <summary>
    ''' Created once with the form and reused on every update check.
    ''' </summary>
    Dim MeineVersion As New cVersion
    Dim MeinFehler As New cFehler

    Private m_ChildFormNumber As Integer

    '###################################################################################################################
    'Eventhandler für Untermenüs

    Private Sub mnuBegutachtendeStellenBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuBegutachtendeStellenBearbeiten.Click
        ' Modal dialog through the default instance; the main window takes no input until it
        ' closes.
        frmBegutachtendeStelle.ShowDialog()
    End Sub

    Private Sub mnuGutachtenveranlasserBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuGutachtenveranlasserBearbeiten.Click
        frmGutachtenveranlasser.ShowDialog()
    End Sub

    Private Sub mnuDiagnosenBearbeiten_Click(sender As Object, e As EventArgs) Handles mnuDiagnosenBearbeiten.Click
        frmDiagnose.ShowDialog()
    End Sub

    '###################################################################################################################

    'EventHandler mnuVorlagenBearbeiten
    Private Sub VorlagenBearbeitenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VorlagenBearbeitenToolStripMenuItem.Click
        frmVorlagen.ShowDialog()
    End Sub

    'EventHandler DateiSpeichern
    Public Sub GutachtenSpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GutachtenSpeichernToolStripMenuItem.Click
        'Deklaration der benötigten Objekte
        Dim MeeinTools As New cTools
        Dim MeinFehler As New cFehler

        'Speichern der Daten
        MeeinTools.SpeichereDialogDaten(ErmittleOffeneForm(Me), MeinFehler)
        ' This local MeinFehler hides the form-level field. Only its Fehlercode decides which
        ' message appears, with 0 meaning success.
        If MeinFehler.Fehlercode = 0 Then
            MsgBox("Das Speichern der Dialogdaten war erfolgreich.", MsgBoxStyle.Information, "Speichern")
        Else
            MsgBox($"Das Speichern der Dialogdaten führte zu einem Fehler. Fehlermeldung: {MeinFehler.Fehlermeldung}.", MsgBoxStyle.Exclamation, "Fehler")
        End If

    End Sub

    'Eventhandler DateiÖffnen
    Private Sub GutachtenÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GutachtenÖffnenToolStripMenuItem.Click
        'Deklaration der benötigten Objekte
        Dim ProgrammParameter As New cProgrammParameter
        Dim FileOpen As New OpenFileDialog
        Dim MeineXML As New cXML
        Dim PfadDateiname, FormName, VerwendeteVersionDialogeingaben As String
        Dim MeinFehler As New cFehler
        Dim MeinLogger As New cLoggen

        'OpenFileDialog befüllen
        With FileOpen
            .Filter = "Dialogeingabe-Dateien (*.xml)|*.xml|Alle Dateien (*.*.)|*.*"
            .Title = "Dialogeingaben laden"
            ' The local ProgrammParameter hides the form-level field of the same name.
            .InitialDirectory = ProgrammParameter.PfadGespeicherteDialogeingaben
        End With

        'OpenFileDialog öffnen
        If FileOpen.ShowDialog = DialogResult.OK Then
            PfadDateiname = FileOpen.FileName
            'Formname ermitteln
            MeineXML.HoleElementEigenschaft(PfadDateiname, "form", "name", FormName, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MeinLogger.Loggen($"Die Datei {PfadDateiname} hat beim Öffnen einen Fehler verursacht. Fehlermeldung: {MeinFehler.Fehlermeldung}", vbNullString, "Info")
                MsgBox($"{MeinFehler.Fehlermeldung}{ vbCrLf}Die Datei kann nicht geladen werden.", MsgBoxStyle.Exclamation, "Fehler")
                Return
            End If

            'Die mit den Dialogdaten abgespeicherte Programmversion ermitteln
            'Das ist wichtig, weil ältere Eingaben in einer neuen Programmversion ggf. nicht mehr in allen Steuerelementen funktionieren könnten.
            MeineXML.HoleElementEigenschaft(PfadDateiname, "anwendung", "version", VerwendeteVersionDialogeingaben, MeinFehler)
            If MeinFehler.Fehlercode <> 0 Then
                MeinLogger.Loggen($"Die Datei {PfadDateiname} hat beim Öffnen einen Fehler verursacht. Fehlermeldung: {MeinFehler.Fehlermeldung}", vbNullString, "Info")
                MsgBox($"{MeinFehler.Fehlermeldung}{ vbCrLf}Die Datei kann nicht geladen werden.", MsgBoxStyle.Exclamation, "Fehler")
                Return
            End If

            'Anzeigen des zu ladenden Dialoges, sofern die Version der Dialogeingaben mit der jetzigen Programmversion von ZalleVan übereinstimmt.
            If VerwendeteVersionDialogeingaben <> ProgrammParameter.SoftwareVersion Then
                Dim ReturnVal As MsgBoxResult = MsgBox($"Dieses Programm hat die Version {ProgrammParameter.SoftwareVersion}{vbCrLf}Die gespeicherten Dialogeingaben wurde mit der Version {VerwendeteVersionDialogeingaben} erstellt.{vbCrLf & vbCrLf}Es kann sein, dass das Laden nicht korrekt funktioniert.{vbCrLf & vbCrLf}Soll trotzdem versucht werden, die Dialogeingaben zu laden?",
                                                       MsgBoxStyle.YesNo + MsgBoxStyle.Question,
                                                       "Abweichende Versionen")
                If ReturnVal = MsgBoxResult.No Then Return
            End If

            'Alle offenen Subforms schließen, das frmBegruessung bleibt erhalten
            For Each ChildForm As Form In Me.MdiChildren
                If ChildForm.Name <> frmBegruessung.Name Then
                    ChildForm.Close()
                End If

            Next

            'KinderForm ermitteln und in der Adresse holen
            'das colSubforms._item(frmttt) funktioniert aber nur, wenn das Child-Form auch einen Handle hat.
            'https://www.webdeveloper.com/forum/d/442450-how-to-get-the-form-handle-before-form-shows
            'oder
            'http://www.vbforums.com/showthread.php?421303-Using-Form.Handle-to-do-stuff-before-form-is-loaded

            'Das off. keine Lösung für MDI-Anwendungen, auch der Hack, kann hier nicht angewendet werden
            'http://www.vbforums.com/showthread.php?421303-Using-Form.Handle-to-do-stuff-before-form-is-loaded&p=2714547#post2714547

            Dim TargetType As Type = System.Reflection.Assembly.GetEntryAssembly.GetExportedTypes().FirstOrDefault(Function(x) x.Name = FormName)
            Dim frm As Form = TryCast(Activator.CreateInstance(TargetType), Form)
            frm.MdiParent = Me
            frm.Dock = DockStyle.Fill
            'Da das Handle erst mit dem ersten Anzeigen des Forms erstellt wird, muss zuerst das Form angezeigt
            'werden, bevor die Daten eingetragen werden können. Erste Phase des Handle-Pingpongs
            frm.Show()
            'zweite Phase des Handle-Pingpongs: Das Form ist angezeigt, die Daten können eingetragen werden.
            'Folge: Die Handles begegnen sich ab diesem Moment in jedem Event-Handle, wo üblicherweise das me.handle benötigt wird.

            'Einlesen der Dialogdaten
            MeineXML.LiesXML2(frm, PfadDateiname, MeinFehler)
            ' On a read error the form stays open with whatever LiesXML2 managed to fill in.
            If MeinFehler.Fehlercode <> 0 Then
                MsgBox($"Die Datei {PfadDateiname} konnte nicht gelesen werden. {MeinFehler.Fehlermeldung}")
            End If
        End If

    End Sub
    'EventHandler mnuInfo
    Private Sub InfoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InfoToolStripMenuItem.Click
        frmInfoDialog.ShowDialog()
    End Sub

    'EventHandler mnuBeenden
    Private Sub ZalleVanBeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ZalleVanBeendenToolStripMenuItem.Click
        Dim MeinLogger As New cLoggen

        ' End stops the process at once and raises no further close events, so the Closing handler
        ' below does not ask a second time.
        If BeendeZalleVan() Then
            MeinLogger.Loggen("+++ Programmende +++")
            End
        End If

    End Sub
    'EventHandler ZalleVan beenden über das X im Titel des mdiHaupt-Fensters
    Private Sub mdiHaupt_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim MeineTools As New cTools
        Dim Dialogfenster As Form
        Dim MeinLogger As New cLoggen

        'Feststellen, ob ein Kinderform offen ist
        MeinLogger.Loggen("Das X in der Fensterleiste des mdiHaupt wurde gedrückt.")
        MeinLogger.Loggen("Es wird das offene Kinderform ermittelt.")
        Dialogfenster = ErmittleOffeneForm(Me)
        If Not IsNothing(Dialogfenster) Then
            'Ein Kinderform wurde gefunden. Nach Rückfrage wird es geschlossen.
            e.Cancel = True
            MeinLogger.Loggen($"Abfrage, ob das Kinderform {Dialogfenster.Name} wirklich geschlossen werden soll.")
            If SchliesseFenster(Dialogfenster) Then
                MeinLogger.Loggen($"Das Kinderform {Dialogfenster.Name} soll wirklich geschlossen werden.")
                Dialogfenster.Close()
                ' With the report form closed there is nothing left to save.
                GutachtenSpeichernToolStripMenuItem.Enabled = False
            End If
        Else
            'sofern gar kein Kinderform vorhanden ist, so soll ZalleVan nach Sicherheitsabfrage beendet werden.
            MeinLogger.Loggen($"Es gibt kein Kinderform -> ZalleVan mit Sicherheitsabfrage schließen.")
            If BeendeZalleVan() Then
                MeinLogger.Loggen("+++ Programmende +++")
                End
            Else
                ' Answering No keeps ZalleVan running.
                e.Cancel = True
            End If
        End If

    End Sub

    'EventHandler Wechsel der Gutachtenart
    Private Sub comGutachtenart_SelectedIndexChanged(sender As Object, e As EventArgs) Handles comGutachtenart.SelectedIndexChanged

        'Deklaration der benötigten Objekte
        Dim PiKinderform As Form

        'Alle offenen Subforms schließen
        For Each ChildForm As Form In Me.MdiChildren
            ' This also closes frmBegruessung, so only the newly selected report form remains.
            ChildForm.Close()
        Next

        'Ermitteln des anzuzeigenden Forms
        PiKinderform = ErmittleZuOeffnendesForm(comGutachtenart.SelectedItem)

        If Not IsNothing(PiKinderform) Then
            'Kinderform gefunden
            PiKinderform.MdiParent = Me
            PiKinderform.Dock = DockStyle.Fill
            PiKinderform.Show()
            ' The designer hides btnWord; setting Enabled here does not make it visible.
            btnWord.Enabled = True
            TextmarkenMusterdokumentToolStripMenuItem.Enabled = True
        Else
            MsgBox("Formular für " & comGutachtenart.SelectedItem & " konnte nicht gefunden werden.")
            btnWord.Enabled = False
        End If

    End Sub

    '###################################################################################################################
    'Ermitteln des zu öffnenden Kinderforms

    Function ErmittleZuOeffnendesForm(PiSelektiertesItem As String) As Form

        'Je Kennzeichnung gibt es jeweils eine Gutachtenart als Item in der ComboBox. Es kann sich also nur um eine Form je Kennzeichnung handeln.
        Dim kennzeichnung As String

        kennzeichnung = PiSelektiertesItem
        ' Any exception ends in Nothing, so the caller shows only the "not found" message. This
        ' covers a database failure and a form name that matches no creatable type.
        Try
            ' The context is disposed when the Using block is left, including through the Return
            ' statements inside it.
            Using db As New Models.ZalleVanProgrammContext()

                Dim gutachtenarts = db.Gutachtenenarts _
                    .Where(Function(g) g.GutachtenartBezeichnung = kennzeichnung) _
                    .ToArray()
                ' Exactly one matching entry is required. Zero matches or a duplicate Bezeichnung
                ' both return Nothing.
                If gutachtenarts.Count = 1 Then
                    'es fand sich die gesuchte Gutachtenart.
                    Dim MeineForm As Form
                    ' Same lookup rule as when loading saved inputs: GutachtenartFormname must
                    ' equal the class name of a public form in the entry assembly.
                    Dim TargetType As Type = System.Reflection.Assembly.GetEntryAssembly.GetExportedTypes().FirstOrDefault(Function(x) x.Name = gutachtenarts(0).GutachtenartFormname)
                    MeineForm = TryCast(Activator.CreateInstance(TargetType), Form)

                    Return MeineForm
                Else
                    'Es gab keine zur ausgewählten Gutachtenart passende Kennzeichnung
                    Return Nothing
                End If
            End Using
        Catch ex As Exception
            ' Fehlerbehandlung
            Return Nothing
        End Try
    End Function
    '###################################################################################################################
    'Beenden von ZalleVan
    Function BeendeZalleVan() As Boolean
        Dim MeinLogger As New cLoggen

        MeinLogger.Loggen("ZalleVan soll beendet werden.")
        ' Returns True only on Yes; any other answer keeps ZalleVan running.
        Dim MyStatus = MsgBox("Wollen Sie ZalleVan wirklich beenden?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "ZalleVan beenden?")
        If MyStatus = MsgBoxResult.Yes Then
            MeinLogger.Loggen("ZalleVan beenden.")
            Return True
        Else
            MeinLogger.Loggen("ZalleVan nicht beenden.")
            Return False
        End If

    End Function
    '###################################################################################################################
    'Schließen eines Fensters
    Function SchliesseFenster(ByRef PiKinderForm As Form) As Boolean
        Dim MeinLogger As New cLoggen

        MeinLogger.Loggen($"Die KinderForm {PiKinderForm.Name} soll geschlossen werden.")

        Dim MyStatus = MsgBox("Wollen Sie das Fenster " & PiKinderForm.Text & " wirklich schließen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fenster schließen?")
        If MyStatus = MsgBoxResult.Yes Then
            MeinLogger.Loggen($"Die KinderForm {PiKinderForm.Name} wird geschlossen.")
            Return True
        Else
            MeinLogger.Loggen($"Die KinderForm {PiKinderForm.Name} soll doch nicht geschlossen werden.")
            Return False
        End If

    End Function
    '###################################################################################################################
    'Übertragen der eingegebenen Gutachten-Daten zu MS Word
    Private Sub btnWord_Click(sender As Object, e As EventArgs) Handles btnWord.Click

        'Deklaration der benötigten Objekte
        Dim MeinLogger As New cLoggen
        Dim MeinParameter As New cProgrammParameter
        Dim MeinTools As New cTools
        Dim ZuBeschreibendeGutachtenvorlage As String
        ' The main window stays disabled during the checks and the transfer. Both exits of this
        ' method below set it back to True and hide frmStatus.
        Me.Enabled = False
        MeinLogger.Loggen("Vorprüfungen werden durchgeführt.", , "Info", "F", "Befüllung Gutachtenvorlage", True)

        'Deklaration der benötigten Objekte
        Dim MeinPruefer As New cPruefungen
        Dim MeinWord As New cWord
        Dim Pruefungsergebinis As Integer = 0
        Dim PruefungsFehler As Boolean
        Dim index As Integer = 0

        '------------------------------------------------------------------------------------------------
        'Prüfungen
        'Prüfung 1: Ist das frmBegruessung das einzige offene Form? Dann kann nicht übertragen werden, weil
        'es ja immer ein Kind-Form geben muss.

        Dim omKindForm As New Form

        'Im Folgenden wird das offene KinderForm ermittelt
        For index = 0 To Me.MdiChildren.Count - 1
            If Me.MdiChildren(index).Name <> "frmBegruessung" Then
                omKindForm = MeinTools.ErmittleKinderForm(Me, index)
                PruefungsFehler = True
                Exit For
            End If
        Next

        'Wenn es ausschließlich ein frmBegruessung als Kind-Form gibt, kann es keine auszuwertenden Daten geben.
        If Not PruefungsFehler Then
            MeinLogger.Loggen("Es ist kein Fenster geöffnet, von dem aus Daten übertragen werden könnten.", , "Fehler", "F", "Befüllung Gutachtenvorlage", False)
            Me.Enabled = True
            frmStatus.Hide()
            Return
        End If

        'Prüfung 2: Analyse in Sachen Gutachten-Art/Schädigungsart-Überprüfungen
        Pruefungsergebinis = MeinPruefer.StartePruefungen(omKindForm)

        '------------------------------------------------------------------------------------------------
        'Daten zu Word übergeben
        '------------------------------------------------------------------------------------------------
        If Pruefungsergebinis = 0 Then
            'Word starten und Inhalte übergeben
            Dim MyComboBox() As Control
            Dim MyVorlage As ComboBox

            ' Find also searches nested containers. The report form must contain a ComboBox named
            ' comVorlage whose selected item is a ModelsBenutzer.Vorlage; its file name is the
            ' template to fill.
            MyComboBox = omKindForm.Controls.Find("comVorlage", True)
            MyVorlage = CType(MyComboBox(0), ComboBox)
            ZuBeschreibendeGutachtenvorlage = CType(MyVorlage.SelectedItem, ModelsBenutzer.Vorlage).VorlageDateiname

            ' Folder and file name are joined by plain concatenation, so PfadGutachtenvorlagen
            ' must end with a path separator. "C:\Vorlagen\" & "A.dotx" gives a valid path, while
            ' "C:\Vorlagen" & "A.dotx" does not.
            MeinWord.StarteUebertragungNachWord(MeinParameter.PfadGutachtenvorlagen & ZuBeschreibendeGutachtenvorlage, omKindForm)
        Else
            frmStatus.Visible = False

            'Fehlermeldung anzeigen; das Fenster zeigt die Details der Prüfungsergebnisse an
            MeinLogger.Loggen($"Es gab auffällige Prüfungen. Sie werden nun im Detail angezeigt.", , "Fehler", "F", "Befüllung Gutachtenvorlage", False)
            ' The result window is shown non-modal, so the code below re-enables the main window
            ' while that window is still open.
            frmPruefungsergebnis.Show()

        End If

        Me.Enabled = True
        frmStatus.Hide()
    End Sub

    '###################################################################################################################
    'EventHandler Öffnen des Log-Fensters
    Private Sub LogFensterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogFensterToolStripMenuItem.Click
        frmLog.ShowDialog()
    End Sub

    '###############################################################################################################
    'EventHandler Öffnen des Explorers in den Konfigurationsordnern
    Private Sub BegutachtendeStellenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BegutachtendeStellenToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadBegutachtendeStellen.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub ExporteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExporteToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadGespeicherteRohgutachten.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub QuellenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QuellenToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadQuellen.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub GutachtenvorlagenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GutachtenvorlagenToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadGutachtenvorlagen.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub DiagnosenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DiagnosenToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadDiagnosen.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    '*************************************************************************************************************
    ' jetzt nicht mehr benötigt!
    '*************************************************************************************************************
    Private Sub LogfensterÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        frmLog.ShowDialog()
    End Sub
    '*************************************************************************************************************
    'Erstellen eines Musterdokumentes
    Private Sub TextmarkenMusterdokumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TextmarkenMusterdokumentToolStripMenuItem.Click

        'Es wird ein Musterdokument für das zuletzt geöffnete Kinderform erstellt. Es muss also gewährleistet werden,
        'dass es ein geöffnetes Form als Kind gibt.
        If (Me.MdiChildren.Count = 1 AndAlso Me.MdiChildren(0).Name = "frmBegruessung") Then
            MsgBox("Bitte wählen Sie eine Gutachtenart aus, für welche ein Musterdokument erstellt werden soll.",
                   vbInformation + vbOKOnly,
                   "Bitte Gutachtenart auswählen")
            Return
        End If

        Dim MeinWord As New cWord
        Dim MeinTools As New cTools
        Dim MeinForm As Form
        Dim index As Integer

        ' When several non-welcome children are open, only the first one found gets a sample
        ' document.
        For index = 0 To Me.MdiChildren.Count - 1
            If Me.MdiChildren(index).Name <> "frmBegruessung" Then
                MeinForm = MeinTools.ErmittleKinderForm(Me, index)
                MeinWord.ErstelleTextmarkenMusterDokument(MeinForm)
                Return
            End If
        Next


    End Sub

    '###################################################################################################################
    'Einstellen des frmBegruessung als Standard beim Laden des mdiHaupt 
    Private Sub mdiHaupt_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Bevor das frmBegruessung beim Launch des Programms angezeigt wird, müssen 
        'ALLE KinderForms geschlossen sein (z. B. beim Load, nachdem ein LoadChildform durchgeführt wurde.)
        For Each ChildForm As Form In Me.MdiChildren
            ' Every child is closed, an existing welcome form included, so both Load and "Neues
            ' Gutachten" end with exactly one fresh welcome form.
            ChildForm.Close()
        Next

        'frmBegruessung einstellen und anzeigen
        Dim MeinBegruessung As frmBegruessung
        ' The loop above closed and disposed the previous welcome form. Reading the default
        ' instance again therefore yields a fresh frmBegruessung, because a disposed default
        ' instance is recreated on next access.
        MeinBegruessung = frmBegruessung
        MeinBegruessung.MdiParent = Me
        MeinBegruessung.Dock = DockStyle.Fill
        MeinBegruessung.Show()

    End Sub

    '*************************************************************************************************************
    'Überprüfen, ob die Dateien auf inkonsistenten Textmarkennamen vorhanden sind.
    Private Sub TextmarkenAufKonsistenzPrüfenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TextmarkenAufKonsistenzPrüfenToolStripMenuItem.Click
        Dim MeinPruefer As New cPruefungen
        Dim MeinLogger As New cLoggen

        MeinLogger.Loggen("Textmarken prüfen beginnt...", , "Info", "F", "Textmarkenprüfung", True)

        MeinPruefer.PruefeAufInvalideTextmarken(Nothing)

        'Falls gefundene Auffälligkeiten die Anzeige des Status-Formulars verlangt:
        MeinLogger.StatusfensterSchliessen()

        ' A count above zero shows the findings modally; otherwise only a confirmation appears.
        If MeinPruefer.AnzahlAuffaelligkeiten() > 0 Then
            frmPruefungsergebnis.ShowDialog()
        Else
            MsgBox("Für die hinterlegten Worddokumente wurden keine Auffälligkeiten gefunden.",
                   vbInformation + vbOKOnly,
                   "Keine Auffälligkeiten gefunden")
        End If


    End Sub

    '###################################################################################################################
    'Senden der Logdatei
#Disable Warning IDE1006 ' Benennungsstile: Konventionswidriger Name
    Private Sub LogdateiSendenToolStripMenuItem_Click(sender As Object, e As EventArgs)
#Enable Warning IDE1006 ' Benennungsstile: Konventionswidriger Name
        'Deklaration
        Dim PfadLogdatei, PfadZielordner, DateinameZiel As String
        Dim MeineLicense As New cLizenz
        Dim RueckmeldungLizenzpruefung As New cRueckmeldung
        Dim MeineHardware As New cHardware
        Dim MeineFTP As New cFTP
        Dim MeinLogger As New cLoggen
        Dim LizenzId As Integer
        Dim EmailAdresse, EmailZpfd As String

        'Statusfenster öffnen
        MeinLogger.StatussenStatusFenster("Übertragung Logdatei", "Übertragung Logdatei", True)

        'Lizenzdaten ermitteln
        RueckmeldungLizenzpruefung = MeineLicense.HoleLizenzDaten(MeineHardware.ErmittleHardwareId())

        'Abfrage der Lizenz-Id und der eMail-Adresse
        LizenzId = RueckmeldungLizenzpruefung.HoleRueckmeldungsWert("id")
        EmailAdresse = RueckmeldungLizenzpruefung.HoleRueckmeldungsWert("email_adresse")
        'eMail-Zeichenfolge angepasst damit sie im FTP-Folderpfad dargestellt werden kann
        EmailZpfd = Regex.Replace(EmailAdresse, "[^a-zA-Z0-9]", "_")
        'Zusammensetzen des Pfades unter Setzung der Lizenz-Id vorne und der eMail-Adresse dann als Ordner
        PfadZielordner = $"{LizenzId}_{EmailZpfd}"
        'Name der Datei zusammensetzen aus dem Zeitstempel und "logdatei.txt"
        DateinameZiel = $"{Format(Now(), "yyyyMMdd_HHmmss")}_logdatei.txt"

        'Pfad der Logdatei festlegen
        PfadLogdatei = Application.StartupPath & "ZalleVan_logdatei.txt"
        'Übertrag der Datei über FTP
        If MeineFTP.SchreibeDateiNachFTP(PfadLogdatei, PfadZielordner, DateinameZiel) Then
            'Übertragung hat funktioniert
            MsgBox("Senden der Logdatei war erfolgreich.", vbInformation + vbOKOnly, "Logdatei übertragen")
        Else
            'Übertragung fehlgeschlagen
            MsgBox("Das Senden der Logdatei war fehlerhaft.", vbExclamation + vbOKOnly, "Logdatei übertragen")
        End If


        'Statusfenster schließen
        frmStatus.Hide()
    End Sub

    '*************************************************************************************************************
    'Ermitteln des ersten KindForms, welches kein frmBegruessung ist
    Function ErmittleOffeneForm(piMutterForm As Form) As Form

        For Each DialogFenster In piMutterForm.MdiChildren
            If DialogFenster.Name <> "frmBegruessung" Then
                Return DialogFenster
            End If
        Next

        Return Nothing
    End Function

    Private Sub NeuesGutachtenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NeuesGutachtenToolStripMenuItem.Click
        ' The Load handler reads neither sender nor e, so passing Nothing changes nothing there.
        mdiHaupt_Load(Nothing, Nothing)
        GutachtenSpeichernToolStripMenuItem.Enabled = False
    End Sub

    Private Sub HandbuchÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HandbuchÖffnenToolStripMenuItem.Click
        Dim MeineTools As New cTools
        Dim ProgrammParameter As New cProgrammParameter
        MeineTools.OeffneDateiMitStandardprogramm(ProgrammParameter.PfadHandbuch & "ZalleVan_Handbuch.pdf")
    End Sub

    Private Sub ProgrammeinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProgrammeinstellungenToolStripMenuItem.Click
        frmProgrammEinstellungen.ShowDialog()
    End Sub

    Private Sub AufUpdatesPrüfenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AufUpdatesPrüfenToolStripMenuItem.Click
        ' Program and document updates are checked one after the other on every click, each with
        ' its own question. Declining the first does not skip the second.
        Dim MeineAntwort As MsgBoxResult


        'Die Instanzen für aktuelle Versionen und Fehler sind bereits instanziiert.
        If MeineVersion.ProgrammUpdateMoeglich Then
            'es gibt ein Update.
            MeineAntwort = MsgBox($"Es ist eine neue Programmversion verfügbar: " &
                                  $"{vbCrLf}" &
                                  $"Installierte Version: {vbTab}{MeineVersion.VersionProgrammInstalliertAlsString}" &
                                  $"{vbCrLf}" &
                                  $"Online verfügbare Version: {vbTab}{MeineVersion.VersionProgrammOnlineAlsString}" &
                                  $"{vbCrLf}" &
                                  $"{vbCrLf}" &
                                  $"Soll diese neue Version jetzt installiert werden?",
                                  vbQuestion + vbYesNo,
                                  "Neue Programmversion verfügbar - Installieren?")
            If MeineAntwort = MsgBoxResult.Yes Then
                'Dialogfeld anzeigen
                Dim MeineUpdates As New cUpdater
                ' Only the program update reports progress to frmStatus; the document update below
                ' has no handler attached.
                AddHandler MeineUpdates.AktualisiereFortschrittsbalken, AddressOf frmStatus.AktualisiereFortschrittsbalken

                MeineUpdates.FuehreProgrammUpdateAus(MeineVersion, MeinFehler)

                'Je nach Erfolg/Misserfolg eine MsgBox ausgeben
                If MeinFehler.Fehlercode = 0 Then
                    MsgBox($"Das Dokumenten-Update auf Version {MeineVersion.VersionDokumenteOnline} konnte erfolgreich durchgeführt werden.",
                           vbInformation,
                           "Update erfolgreich")
                Else
                    MsgBox($"Das Programm-Update auf Version {MeineVersion.VersionProgrammOnlineAlsString} schlug fehl. Die Fehlermeldung lautet: {MeinFehler.Fehlermeldung}.",
                           vbInformation,
                           "Update fehlgeschlagen")
                End If
            End If
        Else
            'kein Update nötig
            MsgBox($"Ihre installierte Programmversion {MeineVersion.VersionProgrammInstalliertAlsString} ist aktuell.",
                   vbInformation,
                   "Installierte Programmversion ist aktuell")
        End If

        'Die Instanzen für aktuelle Versionen und Fehler sind bereits instanziiert.
        If MeineVersion.DokumenteUpdateMoeglich Then
            'es gibt ein Update.
            MeineAntwort = MsgBox($"Es ist eine neue Dokumentenversion verfügbar: " &
                                  $"{vbCrLf}" &
                                  $"Installierte Version: {vbTab}{MeineVersion.VersionDokumenteInstalliertAlsString}" &
                                  $"{vbCrLf}" &
                                  $"Online verfügbare Version: {vbTab}{MeineVersion.VersionenDokumenteOnline(0).versionString}" &
                                  $"{vbCrLf}" &
                                  $"{vbCrLf}" &
                                  $"Soll diese neue Version jetzt installiert werden?",
                                  vbQuestion + vbYesNo,
                                  "Neue Dokumentenversion verfügbar - Installieren?")
            If MeineAntwort = MsgBoxResult.Yes Then
                'Dialogfeld anzeigen
                Dim MeineUpdates As New cUpdater
                MeineUpdates.FuehreDokumenteUpdateAus(MeineVersion, MeinFehler)

                'Je nach Erfolg/Misserfolg eine MsgBox ausgeben
                If MeinFehler.Fehlercode = 0 Then
                    MsgBox($"Das Dokumenten-Update auf Version {MeineVersion.VersionenDokumenteOnline(0).versionString} konnte erfolgreich durchgeführt werden.",
                           vbInformation,
                           "Update erfolgreich")
                Else
                    MsgBox($"Das Dokumenten-Update auf Version {MeineVersion.VersionenDokumenteOnline(0).versionString} schlug fehl. Die Fehlermeldung lautet: {MeinFehler.Fehlermeldung}.",
                           vbInformation,
                           "Update fehlgeschlagen")
                End If
            End If
        Else
            'kein Update nötig
            MsgBox($"Ihre installierte Dokumentenversion {MeineVersion.VersionDokumenteInstalliert} ist aktuell.",
                   vbInformation,
                   "Installierte Dokumentenversion ist aktuell")
        End If

        'Das Statusformular freigeben, falls es noch offen ist.
        If frmStatus.Visible Then
            ' Closing the default instance disposes it; the next use of frmStatus gets a new one.
            frmStatus.Close()
        End If


    End Sub

    Private Sub GespeicherteDialogeingabenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GespeicherteDialogeingabenToolStripMenuItem.Click
        Process.Start("explorer.exe", ProgrammParameter.PfadGespeicherteDialogeingaben.Replace("\", IO.Path.DirectorySeparatorChar))
    End Sub

    Private Sub InkonsistenzpruefungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InkonsistenzpruefungToolStripMenuItem.Click
        'Deklaration der benötigten Objekte
        Dim MeinePruefungen As New cPruefungen
        Dim MeinLogger As New cLoggen

        MeinLogger.Loggen("Inkonsistenzprüfung Dateien wird durchgeführt.", , "Info", "F", "Inkonsistenzprüfung", True)

        ' Only a False result shows the confirmation; a True result produces no message from this
        ' handler.
        If Not MeinePruefungen.PruefungDateienVorhanden(True) Then
            MeinLogger.Loggen("Es wurden keine Inkonsistenzen gefunden.", , "Info", "F", "Inkonsistenzprüfung", False)
            MsgBox("Es wurden keine Inkonsistenzen gefunden.", vbInformation + vbOKOnly, "Alles OK")
        End If

        MeinLogger.Loggen("Inkonsistenzprüfung Dateien ist beendet.", , "Info", "F", "Inkonsistenzprüfung", False)
        frmStatus.Hide()

    End Sub


End Class
