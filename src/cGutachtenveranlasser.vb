Imports ValdaRex_statisch.Models
Imports ValdaRex_statisch.ModelsBenutzer
Imports Microsoft.EntityFrameworkCore

''' <summary>
''' Reads, saves and deletes Gutachtenveranlasser entries and their standard question per report
''' type, and switches the edit form between its states. Each method opens its own short-lived
''' context.
''' </summary>
Public Class cGutachtenveranlasser

    Private Log As cLoggen
    Private MeinDialog As cDialog
    Private ProgrammParameter As cProgrammParameter

    Public Sub New()

        ' A failure is only shown in a message box. Fields assigned after the failing one stay
        ' Nothing.
        Try
            Log = New cLoggen
            ProgrammParameter = New cProgrammParameter
            MeinDialog = New cDialog
        Catch ex As Exception
            MsgBox(String.Format("Bei der Deklaration der Variablen in {0} ist etwas schief gegangen. Message={1}, InnerException={2}, Stacktrace={3}", Me.GetType().Name, ex.Message, ex.InnerException, ex.StackTrace))
        End Try

    End Sub

    Public Function LiesGutachtenveranlasser(Optional PiSelectedItem As Integer = 0) As List(Of Gutachtenveranlasser)

        ''' <summary>
        ''' Funktion: Liesgutachtenveranlasser
        ''' 
        ''' Zweck:    Liest die Gutachtenveranlasser aus der Datenbank und gibt sie als Liste zurück.
        ''' 
        ''' Eingabe:  PiSelectedItem - Die ID des Gutachtenveranlassers, der ermittelt werden soll.
        '''                            Fehlt er, so werden alle Gutachtenveranlasser ermittelt.
        ''' 
        ''' Ausgabe:  Eine Liste mit Gutachtevaranlassern
        ''' 
        ''' </summary>
        ''' 
        Using ZalleVanBenutzerdatenContext = New ZalleVanBenutzerContext
            If PiSelectedItem = 0 Then
                ' An empty table gives Nothing, not an empty list. Bound to a combo box, Nothing
                ' leaves it empty.
                Dim GutachtenveranlasserListe = ZalleVanBenutzerdatenContext.Gutachtenveranlassers.OrderBy(Function(gv) gv.GutachtenveranlasserBezeichnung).ToList()
                If GutachtenveranlasserListe.Count > 0 Then
                    Log.Loggen("Die Werte für die Combobox comGutachtenveranlasser konnten ermittelt werden.", Nothing, "Info", Nothing, Nothing, False, 0)
                    Return GutachtenveranlasserListe
                Else
                    Log.Loggen("Die Werte für die Combobox comGutachtenveranlasser konnten NICHT ermittelt werden.", Nothing, "Fehler", Nothing, Nothing, False, 0)
                    Return Nothing
                End If
            Else
                Dim GutachtenveranlasserListe = ZalleVanBenutzerdatenContext.Gutachtenveranlassers.Where(Function(bs) bs.GutachtenveranlasserId = PiSelectedItem).ToList()
                ' Any count other than one, including no match, gives Nothing.
                If GutachtenveranlasserListe.Count = 1 Then
                    Log.Loggen("Der Wert mit der ID " & PiSelectedItem & " konnte für die Combobox comGutachtenveranlasser ermittelt werden.", Nothing, "Info", Nothing, Nothing, False, 0)
                    Return GutachtenveranlasserListe
                Else
                    Log.Loggen("Die Werte für die Combobox comGutachtenveranlasser konnten NICHT ermittelt werden.", Nothing, "Fehler", Nothing, Nothing, False, 0)
                    Return Nothing
                    End If
            End If
        End Using
    End Function

    Public Sub SetzeStatus(PiStatus As String)
        ''' <summary>
        ''' Funktion: SetzeStatus
        ''' 
        ''' Zweck:    Setzt die Eigenschaften der Steuerelemente abhängig vom Programmstatus und Aufstatus
        ''' 
        ''' Eingabe:  PiStatus - Der Programmstatus, in welchem das Programm versetzt werden soll
        '''                      neu:            Ein neuer Eingrag kann angelegt werden
        '''                      bearbeiten:     Ein vorhandener Eintrag kann bearbeitet werden
        '''                      neue_auswahl:   Ein neuer Eintrag kann ausgewählt werden. 
        ''' 
        ''' </summary>

        Select Case PiStatus

            Case "neu"

                'frmgutachtenveranlasser Objekte zugänglich machen
                With frmGutachtenveranlasser

                    'An den Gutachtenveranlasser - Daten kann etwas verändert werden
                    .grpDetails.Visible = True
                    .grpDetails.Enabled = True
                    ' All three buttons are disabled, so only the detail group can be used until
                    ' another status is set.
                    .btnBearbeiten.Enabled = False
                    .btnLoeschen.Enabled = False
                    .btnNeu.Enabled = False

                    'Die Combobox der Gutachtenveranlasser kann nicht mehr ausgewählt werden
                    .comGutachtenveranlasser.Enabled = False

                    'Die Details werden zurückgesetzt
                    .comGutachtenveranlasser.SelectedIndex = -1
                    .txtBezeichnung.Text = ""
                    .txtLandkreis.Text = ""
                    .txtAbteilung.Text = ""
                    .BefuelleTabcFragestellung(Nothing)

                    'Die Titel werden geändert
                    .grpDetails.Text = "Neuen Gutachtenveranlasser hinzufügen"

                    .lblDetails.Text = ""

                End With

            ' Unlike neu, the fields are not cleared, so the selected entry's values stay in place
            ' for editing.
            Case "bearbeiten"

                'daten können bearbeitet werden
                With frmGutachtenveranlasser

                    'An den Gutachtenveranlasser - Daten kann etwas verändert werden
                    .grpDetails.Visible = True
                    .grpDetails.Enabled = True
                    .btnBearbeiten.Enabled = False
                    .btnLoeschen.Enabled = False
                    .btnNeu.Enabled = False

                    'Die Combobox der Gutachtenveranlasser kann nicht mehr ausgewählt werden
                    .comGutachtenveranlasser.Enabled = False

                    'Titel aktualisieren
                    .grpDetails.Text = "Gutachtenveranlasser bearbeiten"

                End With

            ' Selection and field contents are kept. Only the detail group is hidden and the
            ' buttons come back.
            Case "neue_auswahl"

                With frmGutachtenveranlasser

                    'Die Details können nicht mehr verändert werden
                    .grpDetails.Visible = False
                    .grpDetails.Enabled = False

                    'Bearbeiten und Löschen ist wieder möglich.
                    .btnLoeschen.Enabled = True
                    .btnBearbeiten.Enabled = True

                    'Neu hinzufügen möglich
                    .btnNeu.Enabled = True

                    'Die Combobox der Gutachtenveranlasser kann ausgewählt werden
                    .comGutachtenveranlasser.Enabled = True

                End With

            ' Edit and delete stay off because the selection is cleared below and there is nothing
            ' to act on.
            Case "initial"

                With frmGutachtenveranlasser

                    'Die Daten des Gutachtenveranlasser kann nicht mehr angezeigt werden
                    .grpDetails.Visible = False
                    .grpDetails.Enabled = False
                    .btnBearbeiten.Enabled = False
                    .btnLoeschen.Enabled = False

                    'Neu hinzufügen möglich
                    .btnNeu.Enabled = True

                    'Die Combobox der Gutachtenveranlasser kann ausgewählt werden
                    .comGutachtenveranlasser.Enabled = True

                    'Die Details werden zurückgesetzt
                    .comGutachtenveranlasser.SelectedIndex = -1
                    .lblDetails.Text = ""

                End With

            ' An unknown status only shows a message box and leaves every control as it was.
            Case Else

                'error
                MsgBox("Nix")

        End Select

    End Sub

    Public Function EintragSpeichern(PiEintrag As Gutachtenveranlasser) As Gutachtenveranlasser

        ''' <summary>
        ''' Funktion: EintragSpeichern
        ''' 
        ''' Zweck:    Aktualisiert existierende Einträge und Legt neue an bzw. liefert die ID dessen  
        ''' 
        ''' Eingabe:  PiEintrag - Der Eintrag eines Geutachtenveranlassers
        ''' 
        ''' Ausgabe:  Der bearbeitete bzw. neu angelegte Eintrag oder Nothing bei Fehler
        ''' 
        ''' </summary>
        ''' <param name="PiEintrag"></param>

        Using ZalleVanBenutzerdatenContext As New ZalleVanBenutzerContext

            ' ID 0 marks an entry not yet stored. Any other ID must match exactly one row;
            ' otherwise Nothing is returned and nothing is saved.
            If PiEintrag.GutachtenveranlasserId <> 0 Then

                'Ein vorhandener Eintrag wurden bearbeitet und soll aktualisiert werden

                'Die in der DB-Tabelle eingetragene Bezeichnung wird herausgesucht, der Datensatz aktuallisiert und gespeichert 

                Dim GutachtenveranlasserListe = ZalleVanBenutzerdatenContext.Gutachtenveranlassers.Where(Function(bs) bs.GutachtenveranlasserId = PiEintrag.GutachtenveranlasserId).ToArray()

                'Haben wir ihn genau einmal gefunden? Dann aktualisieren, sonst Fehler
                If GutachtenveranlasserListe.Count = 1 Then

                    Log.Loggen("Der Gutachtenveranlasser mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte gefunden werden. Seine Daten werden nun aktualisiert.", Nothing, "Info", Nothing, Nothing, False, 0)

                    Dim GV As Gutachtenveranlasser
                    GV = GutachtenveranlasserListe(0)

                    ' GV is the instance the context is tracking, so plain assignments are enough
                    ' for SaveChanges to write them. Only name, department and district are copied
                    ' from PiEintrag.
                    With GV
                        .GutachtenveranlasserBezeichnung = PiEintrag.GutachtenveranlasserBezeichnung
                        .GutachtenveranlasserAbteilung = PiEintrag.GutachtenveranlasserAbteilung
                        .GutachtenveranlasserLandkreis = PiEintrag.GutachtenveranlasserLandkreis
                    End With

                    'Die Änderungen in die DB-Tabelle übernehmen.
                    ZalleVanBenutzerdatenContext.SaveChanges()

                    Return GutachtenveranlasserListe(0)
                Else

                    Log.Loggen("Der Gutachtenveranlasser mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte NICHT gefunden werden.", Nothing, "Fehler", Nothing, Nothing, False, 0)
                    Return Nothing

                End If
            Else

                'Ein neuer Eintrag wird angelegt

                'Einen neuen Gutachtenveranlasser anlegen und Werte zuweisen
                Dim GutachtenveranlasserNeu As New Gutachtenveranlasser

                With GutachtenveranlasserNeu
                    .GutachtenveranlasserBezeichnung = PiEintrag.GutachtenveranlasserBezeichnung
                    .GutachtenveranlasserAbteilung = PiEintrag.GutachtenveranlasserAbteilung
                    .GutachtenveranlasserLandkreis = PiEintrag.GutachtenveranlasserLandkreis
                End With

                'Und den neuen Gutachtenveranlasser in die DB eintragen
                ZalleVanBenutzerdatenContext.Gutachtenveranlassers.Add(GutachtenveranlasserNeu)

                'die Änderungen in die DB-Tabelle übernehmen.
                ZalleVanBenutzerdatenContext.SaveChanges()

                ' The context is disposed on return, so the entity leaves detached. If the key is
                ' generated by the database, SaveChanges has already written it into
                ' GutachtenveranlasserNeu.
                Return GutachtenveranlasserNeu

            End If
        End Using

    End Function

    ''' <summary>
    ''' The party's questions are not removed here; EintragFragestellungenLoeschen deletes those
    ''' separately.
    ''' </summary>
    Public Function EintragLoeschen(PiEintrag As Gutachtenveranlasser) As Boolean

        ''' <summary>
        ''' Funktion: EintragLoeschen
        ''' 
        ''' Zweck:    Löscht den übergebenen Eintrag eines Gutachtenveranlassers  
        ''' 
        ''' Eingabe:  PiEintrag - Der Eintrag des Gutachtenveranlassers, welcher gelöscht werden soll
        ''' 
        ''' Ausgabe:  True: Eintrag wurde erfolgreich gelöscht False: Eintrag konnte nicht gelöscht werden
        ''' 
        ''' </summary>

        Using ZalleVanBenutzerdatenContext As New ZalleVanBenutzerContext

            Dim GutachtenveranlasserListe = ZalleVanBenutzerdatenContext.Gutachtenveranlassers.Where(Function(bs) bs.GutachtenveranlasserId = PiEintrag.GutachtenveranlasserId).ToArray()

            'Haben wir ihn genau einmal gefunden? Dann löschen, sonst Fehler

            If GutachtenveranlasserListe.Count = 1 Then
                Log.Loggen("Der Gutachtenveranlasser mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte gefunden werden. Sie wird nun gelöscht.", Nothing, "Info", Nothing, Nothing, False, 0)

                ' A second context is used because the first one already tracks the row with this
                ' key, and attaching a key-only stub to it would clash with that tracked instance.
                ' The stub carries only the key, which is all EF Core needs to issue the delete.
                Using ZalleVanBenutzerdatenContext2 As New ZalleVanBenutzerContext
                    ZalleVanBenutzerdatenContext2.Gutachtenveranlassers.Remove(New Gutachtenveranlasser With {.GutachtenveranlasserId = PiEintrag.GutachtenveranlasserId})
                    ZalleVanBenutzerdatenContext2.SaveChanges()
                End Using

                Return True

            Else

                Log.Loggen("Der Gutachtenveranlasser mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte NICHT gefunden werden.", Nothing, "Fehler", Nothing, Nothing, False, 0)
                Return False

            End If
        End Using

    End Function

    Public Function EintragFragestellungenLoeschen(PiEintrag As Gutachtenveranlasser) As Boolean

        ''' <summary>
        ''' Funktion: EintragFragestellungenLoeschen
        ''' 
        ''' Zweck:    Löscht die Fragestellungen des übergebenen Eintrag eines Gutachtenveranlassers  
        ''' 
        ''' Eingabe:  PiEintrag - Der Eintrag des Gutachtenveranlassers, dessen Fragestellungen gelöscht werden sollen.
        ''' 
        ''' Ausgabe:  True: Eintrag wurde erfolgreich gelöscht False: Eintrag konnte nicht gelöscht werden
        ''' 
        ''' </summary>

        Using ZalleVanBenutzerdatenContext As New ZalleVanBenutzerContext

            Dim GutachtenveranlasserfragestellungListe = ZalleVanBenutzerdatenContext.Gutachtenveranlasserfragestellungs.Where(Function(bs) bs.GutachtenveranlasserId = PiEintrag.GutachtenveranlasserId).ToArray()

            'Haben wir die Fragestellung(en) einmal/mehrfach gefunden? Wenn ja, löschen, sonst Fehler

            If GutachtenveranlasserfragestellungListe.Count > 0 Then
                'Fragestellung(en) löschen

                For I As Integer = 0 To GutachtenveranlasserfragestellungListe.Count - 1

                    Log.Loggen("Die Fragestellung mit der ID " & GutachtenveranlasserfragestellungListe(I).GutachtenveranlasserFragestellungId & " des Gutachtenveranlassers mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte gefunden werden. Sie wird nun gelöscht.", Nothing, "Info", Nothing, Nothing, False, 0)

                    ' Each row is removed through a fresh context with a key-only stub, since the
                    ' outer context already tracks these rows. Every SaveChanges runs on its own,
                    ' so rows deleted before an exception stay deleted.
                    Using ZalleVanBenutzerContext2 As New ZalleVanBenutzerContext
                        ZalleVanBenutzerContext2.Gutachtenveranlasserfragestellungs.Remove(New Gutachtenveranlasserfragestellung With {.GutachtenveranlasserFragestellungId = GutachtenveranlasserfragestellungListe(I).GutachtenveranlasserFragestellungId})
                        ZalleVanBenutzerContext2.SaveChanges()
                    End Using

                Next

                Return True

            Else

                Log.Loggen("Die Fragestellung(en) des Gutachtenveranlassers mit der ID " & PiEintrag.GutachtenveranlasserId & " konnte(n) NICHT gefunden werden.", Nothing, "Fehler", Nothing, Nothing, False, 0)
                ' A party that has no question rows also gets False here.
                Return False

            End If
        End Using

    End Function

    Public Sub BefuelleComboboxGutachtenVeranlasser(ByRef PiDialogObjekt As ComboBox)
        ''' Funktion:	      BefuelleComboboxGutachtenVeranlasser
        ''' 
        ''' Kurzbeschreibung  Befüllt die Combobox mit allen Gutachtenveranlassern.
        ''' 
        ''' Eingabeparameter:   PiDialogObjekt - Das Objekt (Kombobox), welches befüllt werden soll
        ''' 
        ''' Rückgabeparameter:  keine
        ''' 
        ''' Aufgerufen von:	frmGutachter
        ''' 
        ''' </summary>        

        'Die Combobox leeren
        PiDialogObjekt.DataSource = Nothing
        ' DataSource has to be cleared first. Items cannot be modified while a data source is
        ' bound, and Clear would throw.
        PiDialogObjekt.Items.Clear()

        'Die Liste mit den Gutachtenveranlassern ermitteln
        Dim GutachtenVeranlasserListe = LiesGutachtenveranlasser()

        'Combobox mit Daten füllen
        PiDialogObjekt.DataSource = GutachtenVeranlasserListe

        'Name und ID Spalte der DB den Felder der Combobox zuweisen
        PiDialogObjekt.DisplayMember = "GutachtenveranlasserBezeichnung"
        ' Binding a non-empty list selects its first item, so the reset to no selection must come
        ' after the binding. If LiesGutachtenveranlasser returns Nothing, the box simply stays
        ' empty.
        PiDialogObjekt.ValueMember = "GutachtenveranlasserId"

        'Wertzuweisung Combobox: Kein Element vorausgewählt
        PiDialogObjekt.SelectedIndex = -1

    End Sub


    Public Sub AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(ByRef PiComboboxGutachtenVeranlasser As ComboBox)

        ''' Funktion:	BefehlAktualisiereAktuellerDialogInhaltUndAktuelleTextmarke_Click
        ''' 
        ''' Kurzbeschreibung    Aktualisiert den aktuellen Formularinhalt und die aktuelle Textmarke in den Tabellen 
        '''                     aktuellerdialoginhalt und aktuelletextmarke.
        ''' 
        ''' Eingabeparameter:   PiComboboxGutachtenVeranlasser - Gutachtenveranlasser ComboboxControl im Formular
        ''' 
        '''' Rückgabeparameter: keine
        ''' 
        ''' Aufgerufen von:	    AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke_Click oder
        '''                     ThemaCombobox_LostFocus of frmGutachter
        ''' 
        ''' </summary>
        ''' 
        'AktuellerDialoginhaltAktualisieren. Vor dem Setzen des Aktuellen Dialoginhaltes prüfen, ob
        'in der Tabelle aktuelleformularinhalt ein Eintrag verfügbar ist. Falls nein, einen legen.
        SetzeAktuellenDialoginhalt(PiComboboxGutachtenVeranlasser)

    End Sub

    ''' <summary>
    ''' Stores the ID of the selected party, or Nothing, as the current value of this combo box's
    ''' form field.
    ''' </summary>
    Private Sub SetzeAktuellenDialoginhalt(ByRef PiDialogObjekt As ComboBox)

        ''' Funktion:	SetzeAktuellenDialoginhal()
        ''' 
        ''' Kurzbeschreibung    Setzt den aktuellen Formularinhalt, indem der eingegebene Wert in der Tabelle 
        '''                     "aktuellerdialoginhalt" aktualisiert wird.
        ''' 
        ''' Eingabeparameter:   PiDialogObjekt - Gutachtenveranlasser ComboboxControl im Formular
        '''                     
        ''' Rückgabeparameter:  keine
        ''' 
        ''' Aufgerufen von:	AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke
        ''' 
        ''' </summary>

        'SelectedItem auswerten.
        'Informationen zur Auswahl ermitteln. Dazu zunächst eine Verbindung des Objektes "Formularfeld" auf das DialogObjekt herstellen.

        'FormularFeld kann in jedem Fall ermittelt werden

        'Jeweiliges Formularfeld ermitteln
        Dim Formularfeld = MeinDialog.HoleFormularfeldDatenDB(PiDialogObjekt)

        'Datenbankzugriff
        Using GPEXProgrammdatenContext As New ZalleVanProgrammContext
            'Den entsprechenden Datensatz ermitteln.
            Dim AktuellerDialoginhaltListe = GPEXProgrammdatenContext.Aktuellerdialoginhalts.Where(Function(adi) adi.FormularfeldId = Formularfeld.FormularfeldId).ToArray()

            'In jedem Fall wird nur ein Datensatz erwartet.
            If AktuellerDialoginhaltListe.Count = 0 Then
                'Noch ist nichts vorgespeichert -> Neuen Eintrag hinzufügen.
                Dim AktuellerDialoginhaltNeu As New Aktuellerdialoginhalt

                'Änderungen vornehmen
                With AktuellerDialoginhaltNeu

                    ' One row per form field is kept in aktuellerdialoginhalt. The first call for
                    ' a field creates it and later calls update it.
                    .FormularfeldId = Formularfeld.FormularfeldId
                    .FormularfeldName = Formularfeld.FormularfeldName

                    If Not IsNothing(PiDialogObjekt.SelectedItem) Then
                        ' SelectedItem is cast to Gutachtenveranlasser, so the box must be bound
                        ' to that type, as BefuelleComboboxGutachtenVeranlasser does. With no
                        ' selection the stored value is Nothing.
                        .FormularfeldwertId = CType(PiDialogObjekt.SelectedItem, Gutachtenveranlasser).GutachtenveranlasserId
                    Else
                        .FormularfeldwertId = Nothing
                    End If
                End With

                'Und in die Datenbanktabelle aufnehmen
                GPEXProgrammdatenContext.Aktuellerdialoginhalts.Add(AktuellerDialoginhaltNeu)

                'Die Änderungen in die DB-Tabelle übernehmen.
                GPEXProgrammdatenContext.SaveChanges()
            Else
                'Der Datensatz existiert bereits und kann aktualisiert werden.

                'Den Datensatz abrufen und aktualisieren
                With AktuellerDialoginhaltListe(0)

                    ' Only the first row is updated if more than one exists for the field.
                    If Not IsNothing(PiDialogObjekt.SelectedItem) Then
                        .FormularfeldwertId = CType(PiDialogObjekt.SelectedItem, Gutachtenveranlasser).GutachtenveranlasserId
                    Else
                        .FormularfeldwertId = Nothing
                    End If
                End With

                'Die Änderungen in die DB-Tabelle übernehmen.
                GPEXProgrammdatenContext.SaveChanges()

            End If

        End Using

    End Sub


    Public Function SetzeGutachterlicheFragestellung(PiGutachtenVeranlasserCombobox As ComboBox) As String
        ''' Funktion:	          SetzeGutachterlicheFragestellung 
        ''' 
        ''' Kurzbeschreibung  Setzt die gutachterliche Fragestellung abhängig von der Gutachtenveranlasser.
        ''' 
        ''' Eingabeparameter:   PiGutachtenVeranlasserCombobox - Die Combobox mit dem ausgewählten Gutachtenveranlasser
        ''' 
        ''' Rückgabeparameter:  String mit gefundener gutachterlicher Fragestellung, Nothing bei Fehler
        ''' 
        ''' Aufgerufen von:	    cGutachter
        ''' 
        ''' </summary>        

        Dim AktuellerGutachter As ValdaRex_statisch.ModelsBenutzer.Gutachtenveranlasser
        Dim AktuellesFormular As String
        Dim AktuelleGutachtenartId As Long
        Dim Tools As cTools
        Dim Gutachtenartenliste As ValdaRex_statisch.Models.Gutachtenart()
        Dim GutachtenveranlasserFragestellungListe As ValdaRex_statisch.ModelsBenutzer.Gutachtenveranlasserfragestellung()

        Tools = New cTools

        ' Callers must handle Nothing for a missing selection as well as the fallback text for a
        ' missing question.
        If IsNothing(PiGutachtenVeranlasserCombobox.SelectedItem) Then
            'Kein Element vorausgewählt
            Log.Loggen("Es wurde kein Element in " & PiGutachtenVeranlasserCombobox.Name & " ausgewählt. Deswegen keine Aktualisierung der Tabelle aktuellerdialoginhalt.", Nothing, "Info", Nothing, Nothing, False, 0)
            Return Nothing
        Else
            'Einen gütligen Gutachtenveranlasser ausgewählt
            AktuellerGutachter = CType(PiGutachtenVeranlasserCombobox.SelectedItem, Gutachtenveranlasser)
        End If

        'Formularnamen setzen
        AktuellesFormular = Tools.ErmittleForm(PiGutachtenVeranlasserCombobox).Name

        'Gutachtenart ermitteln, da in der Datenbank über die ActiveX-Textmarkenerkennung als Tabelle gespeichert sind
        AktuelleGutachtenartId = 0
        Using GPEXProgrammdatenContext As New ValdaRex_statisch.Models.ZalleVanProgrammContext
            ' Report types belong to the program context and questions to the user context, so the
            ' lookup runs in two steps: form name to report type here, then party and type below.
            ' The form is the one that contains the combo box.
            Gutachtenartenliste = (From g In GPEXProgrammdatenContext.Gutachtenenarts Where g.GutachtenartFormname = AktuellesFormular).ToArray()
            ' No match and several matches both end here with a message box and the fixed fallback
            ' text, not Nothing. Only a missing selection returns Nothing.
            If Gutachtenartenliste.Count <> 1 Then
                MsgBox("Es konnte keine oder keine eindeutige Gutachtenart zum Formular " & AktuellesFormular & " gefunden werden.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                Return "Keine Standardfragestellung gefunden."
            Else
                'Gutachtenart gefunden
                AktuelleGutachtenartId = Gutachtenartenliste(0).GutachtenartId
            End If
        End Using

        'Entsprechende gutachterliche Fragestellung(en) ermitteln (falls existent)
        Using GPEXBenutzerdatenContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            'Den entsprechenden Datensatz ermitteln.
            GutachtenveranlasserFragestellungListe = (From g In GPEXBenutzerdatenContext.Gutachtenveranlasserfragestellungs Where g.GutachtenveranlasserId = AktuellerGutachter.GutachtenveranlasserId And g.GutachtenartId = AktuelleGutachtenartId).ToArray()
            If GutachtenveranlasserFragestellungListe.Count = 0 Then
                Return "Keine Standardfragestellung gefunden."
            Else
                ' If several rows exist for the same party and report type, the first one the
                ' query returns is used.
                Return GutachtenveranlasserFragestellungListe(0).GutachtenveranlasserFragestellungFragestellung
            End If
        End Using

    End Function


    ''' <summary>
    ''' Only direct children of each tab page are checked, and only those whose name starts with the
    ''' 25-character prefix txtFragestellungParagraph. Text boxes nested inside other containers on
    ''' a page are never reached.
    ''' </summary>
    Public Function GutachterlicheFragestellungenSpeichern(ByRef PiGutachtenveranlasser As ValdaRex_statisch.ModelsBenutzer.Gutachtenveranlasser, ByRef PiTabControlFragestellung As TabControl) As Boolean
        ''' Funktion:	          GutachterlicheFragestellungenSpeichern
        ''' 
        ''' Kurzbeschreibung  Speichert alle Fragestellungen aus den Fragestellungstextboxen.
        ''' 
        ''' Eingabeparameter:   PiGutachtenveranlasser  - Der Gutachtenveranlasser, dessen Fragestellungen bearbeitet bzw. hinzugefügt werden sollen.
        '''                     PiTabControlFragestellung - Das Tabcontrol, welches die Tabpages mit den Textboxen enhält.
        '''                       
        ''' Rückgabeparameter:  Aufattitt der Daten erfolgreich erfolgt - True
        '''                                                             - False.
        ''' 
        ''' Aufgerufen von:     btnGutachtervorlagenspeichern.click
        ''' 
        ''' </summary>        

        GutachterlicheFragestellungenSpeichern = True

        'Für jede Tabpage die Paragraphentextboxen suchen und Fragestellung speichern
        For Each _TabPageFragestellung As TabPage In PiTabControlFragestellung.TabPages

            'Im aktuellen Tab die Controls auflisten
            For Each _ControlTab As Control In _TabPageFragestellung.Controls

                'Textbox für Gutachtenparagraph suchen
                If Left(_ControlTab.Name, 25) = "txtFragestellungParagraph" Then

                    ' The loop goes on after a failure so every text box is still tried. The
                    ' result stays False once any single save has failed.
                    If Not GutachterlicheFragestellungSpeichern(PiGutachtenveranlasser, CType(_ControlTab, TextBox)) Then
                        MsgBox("Fragestellung für Gutachtenveranlasser " & PiGutachtenveranlasser.GutachtenveranlasserBezeichnung & " und Paragraph " & Right(_ControlTab.Name, 2) & " konnte nicht gespeichert werden.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                        GutachterlicheFragestellungenSpeichern = False
                    End If

                End If

            Next

        Next

    End Function

    Public Function GutachterlicheFragestellungSpeichern(ByVal PiGutachtenveranlasser As ValdaRex_statisch.ModelsBenutzer.Gutachtenveranlasser, ByRef PiFragestellungTextbox As TextBox) As Boolean
        ''' Funktion:	          GutachterlicheFragestellungSpeichern
        ''' 
        ''' Kurzbeschreibung  Speichert die Fragestellung.
        ''' 
        ''' Eingabeparameter:   PiGutachtenveranlasser  - Der Gutachtenveranlasser, dessen Fragestellung bearbeitet werden soll.
        '''                     PiFragestellungTextbox - Die Textbox der zu bearbeitenden Fragestellung.
        '''                       
        ''' Rückgabeparameter:  Aufattitt der Daten erfolgreich erfolgt - True
        '''                                                             - False.
        ''' 
        ''' Aufgerufen von:     GutachterlicheFragestellungenSpeichern
        ''' 
        ''' </summary>        

        Dim NeueGutachtenveranlasserfragestellung As Gutachtenveranlasserfragestellung
        Dim AktuelleGutachtenveranlasserfragestellungListe As ValdaRex_statisch.ModelsBenutzer.Gutachtenveranlasserfragestellung()
        Dim AktuellerParagraph As Integer
        Dim AktuelleFragestellung As String
        Dim AktuellesFormular As String
        Dim AktuelleGutachtenartId As Long
        Dim Tools As cTools
        Dim Gutachtenartenliste As ValdaRex_statisch.Models.Gutachtenart()

        Tools = New cTools

        AktuelleGutachtenartId = 0

        'Formularnamen setzen
        AktuellesFormular = Tools.ErmittleForm(PiFragestellungTextbox).Name

        ' The last two characters of the name are the paragraph number, e.g.
        ' txtFragestellungParagraph07 gives 7. A suffix that is not numeric makes CInt throw.
        AktuellerParagraph = CInt(Right(PiFragestellungTextbox.Name, 2))

        AktuelleFragestellung = PiFragestellungTextbox.Text

        'Gutachtenart ermitteln, da in der Datenbank über die ActiveX-Textmarkenerkennung als Tabelle gespeichert sind
        Using GPEXProgrammdatenContext As New ValdaRex_statisch.Models.ZalleVanProgrammContext
            ' Unlike SetzeGutachterlicheFragestellung, the report type is looked up by paragraph
            ' number, not by form name. AktuellesFormular only feeds the error message. Exactly
            ' one matching type is required.
            Gutachtenartenliste = (From g In GPEXProgrammdatenContext.Gutachtenenarts Where g.GutachtenartParagraph = AktuellerParagraph).ToArray()
            If Gutachtenartenliste.Count <> 1 Then
                MsgBox("Es konnte keine oder keine eindeutige Gutachtenart zum Formular " & AktuellesFormular & " gefunden werden.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fehler")
                Return False
            Else
                'Gutachtenart gefunden
                AktuelleGutachtenartId = Gutachtenartenliste(0).GutachtenartId
            End If
        End Using

        'Nun schauen, ob es für den aktuellen Gutachtenveranlasser schon einen Eintrag gibt. Wenn ja, aktuallisieren, andernfalls neu anlegen
        Using GPEXBenutzerdatenContext As New ValdaRex_statisch.ModelsBenutzer.ZalleVanBenutzerContext
            'Den entsprechenden Datensatz ermitteln.
            AktuelleGutachtenveranlasserfragestellungListe = (From g In GPEXBenutzerdatenContext.Gutachtenveranlasserfragestellungs Where g.GutachtenveranlasserId = PiGutachtenveranlasser.GutachtenveranlasserId And g.GutachtenartId = AktuelleGutachtenartId).ToArray()
            ' Party and report type together identify the question row. It is created when missing
            ' and updated otherwise, and only the first row is touched if several exist.
            If AktuelleGutachtenveranlasserfragestellungListe.Count = 0 Then
                'Einen neuen Eintrag anlegen
                NeueGutachtenveranlasserfragestellung = New Gutachtenveranlasserfragestellung
                With NeueGutachtenveranlasserfragestellung
                    .GutachtenartId = AktuelleGutachtenartId
                    .GutachtenveranlasserId = PiGutachtenveranlasser.GutachtenveranlasserId
                    .GutachtenveranlasserFragestellungFragestellung = AktuelleFragestellung
                End With

                'Und in die Datenbanktabelle aufnehmen
                GPEXBenutzerdatenContext.Gutachtenveranlasserfragestellungs.Add(NeueGutachtenveranlasserfragestellung)
            Else
                'Ist die Fragestellung unverändert, so ist keine Aktualisierung nötig
                If AktuelleGutachtenveranlasserfragestellungListe(0).GutachtenveranlasserFragestellungFragestellung = AktuelleFragestellung Then
                    ' This early return is needed. With nothing changed, SaveChanges would report
                    ' 0 rows and the check below would answer False, so an untouched text box
                    ' would count as a failed save.
                    Return True
                Else
                    'Eintrag aktualisieren
                    AktuelleGutachtenveranlasserfragestellungListe(0).GutachtenveranlasserFragestellungFragestellung = AktuelleFragestellung
            End If
            End If

            'und Änderungen übernehmen
            If GPEXBenutzerdatenContext.SaveChanges() = 0 Then
                Return False
            Else
                Return True
            End If

        End Using

    End Function


End Class
