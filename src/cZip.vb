Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Unpacks and creates ZIP archives. The outcome goes into the cFehler instance passed in:
''' Fehlercode 0 means success, a negative value means failure, and Fehlermeldung holds the text.
''' Callers must pass an existing cFehler.
''' </summary>
Public Class cZip

    ''' <summary>
    ''' Existing files are overwritten. Exceptions are mapped to codes -1 to -5 by exception type.
    ''' </summary>
    Public Sub EntpackeArchiv(piArchivPfad As String, piZielPfad As String, ByRef poFehler As cFehler)

        Dim myTools = New cTools
        'Entpackt ein ZIP-Archiv in den angegebenen Zielordner.
        '
        'Args:
        '    piArchivPfad (String): Der Pfad zur ZIP-Datei.
        '    piZielPfad (String): Der Pfad zum Zielordner.
        '
        Try
            ' Überprüfen, ob der Zielordner existiert. Wenn nicht, Ordner erstellen.
            If Not Directory.Exists(piZielPfad) Then
                Directory.CreateDirectory(piZielPfad)
            End If

            ' ZIP-Archiv in den Zielordner entpacken.
            myTools.Warte(3000)
            Using archiv As ZipArchive = ZipFile.OpenRead(piArchivPfad)
                For Each eintrag As ZipArchiveEntry In archiv.Entries
                    ' The folder structure stored in the entry's FullName is rebuilt below
                    ' piZielPfad.
                    Dim zielDatei As String = Path.Combine(piZielPfad, eintrag.FullName)
                    ' The parent folder is created for every entry, so folder entries produce
                    ' their folder as well.
                    Directory.CreateDirectory(Path.GetDirectoryName(zielDatei))
                    ' Entries with an empty Name are folder entries and only get their folder. For
                    ' files, True lets ExtractToFile replace a file that already exists.
                    If eintrag.Name <> "" Then eintrag.ExtractToFile(zielDatei, True)
                Next
            End Using

            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = $"Die ZIP-Datei '{piArchivPfad}' wurde erfolgreich nach '{piZielPfad}' entpackt."

        Catch ex As FileNotFoundException
            ' FileNotFoundException and DirectoryNotFoundException derive from IOException, so
            ' they must be caught before it; otherwise they would be reported as -4.
            poFehler.Fehlercode = -1
            poFehler.Fehlermeldung = $"Fehler: Die ZIP-Datei '{piArchivPfad}' wurde nicht gefunden."

        Catch ex As DirectoryNotFoundException
            poFehler.Fehlercode = -2
            poFehler.Fehlermeldung = $"Fehler: Der Quell- oder Zielordner wurde nicht gefunden."

        Catch ex As UnauthorizedAccessException
            poFehler.Fehlercode = -3
            poFehler.Fehlermeldung = $"Fehler: Zugriff auf die ZIP-Datei oder den Zielordner verweigert."

        Catch ex As IOException
            poFehler.Fehlercode = -4
            poFehler.Fehlermeldung = $"Fehler beim Entpacken der ZIP-Datei: {ex.Message}"

        Catch ex As Exception
            poFehler.Fehlercode = -5
            poFehler.Fehlermeldung = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"

        End Try

    End Sub

    ''' <summary>
    ''' Before extracting each file entry, an existing file of the same name is moved into a
    ''' "Sicherung" subfolder next to it. The first rejected or failing entry ends the method with
    ''' -99, and files extracted before it stay in place. Errors outside the inner Try are not
    ''' caught and reach the caller, for example when opening the archive, creating a folder or
    ''' moving a backup.
    ''' </summary>
    Public Sub EntpackeArchivMitSicherung(piArchivPfad As String, piZielPfad As String, ByRef poFehler As cFehler)


        Dim mytools = New cTools

        ' 1. Variablen initialisieren
        Dim zipPfad As String = piArchivPfad
        Dim zielOrdner As String = piZielPfad

        ' 2. Zielordner erstellen, falls er nicht existiert
        If Not Directory.Exists(zielOrdner) Then
            Directory.CreateDirectory(zielOrdner)
        End If

        ' The trailing separator keeps the prefix check from accepting a sibling folder. For
        ' example, "C:\Ziel2\a.txt" does not start with "C:\Ziel\".
        Dim zielBasis As String = Path.GetFullPath(zielOrdner)
        If Not zielBasis.EndsWith(Path.DirectorySeparatorChar) Then
            zielBasis &= Path.DirectorySeparatorChar
        End If

        ' 3. ZIP-Datei öffnen und Einträge iterieren
        Using archiv As ZipArchive = ZipFile.OpenRead(zipPfad)
            For Each eintrag As ZipArchiveEntry In archiv.Entries
                ' 3.1. Überspringen, wenn es sich um ein Verzeichnis handelt (Name ist leer)
                If String.IsNullOrEmpty(eintrag.Name) Then
                    Continue For
                End If

                ' 3.2. Pfad zur extrahierten Datei erstellen
                Dim extrahierterPfad As String = Path.GetFullPath(Path.Combine(zielOrdner, eintrag.FullName))
                ' The comparison ignores case, matching how Windows treats paths.
                If Not extrahierterPfad.StartsWith(zielBasis, StringComparison.OrdinalIgnoreCase) Then
                    poFehler.Fehlercode = -99
                    poFehler.Fehlermeldung = $"Fehler beim Extrahieren von {eintrag.FullName}: Der Eintrag liegt außerhalb des Zielordners."
                    Return
                End If

                ' 3.3. Ordnerpfad und Dateiname der extrahierten Datei ermitteln
                Dim ordnerPfad As String = Path.GetDirectoryName(extrahierterPfad)
                Dim dateiName As String = Path.GetFileName(extrahierterPfad)

                ' 3.4. Sicherungsname erzeugen, falls die Datei existiert
                Dim zaehler As Integer = 1
                ' Each pass either moves the file, which makes File.Exists false and ends the
                ' loop, or raises zaehler when the backup name is already taken. Example:
                ' Brief.docx goes to Sicherung\Brief_<Zeitstempel>.docx, or to
                ' Brief_<Zeitstempel>_2.docx if that name exists. The timestamp is read again on
                ' every pass.
                While File.Exists(extrahierterPfad)
                    Dim name As String = Path.GetFileNameWithoutExtension(dateiName)
                    Dim erweiterung As String = Path.GetExtension(dateiName)
                    Dim zeitstempel As String = mytools.DatumHeute("yyyyMMddHHmmss")
                    Dim zielOrdner2 = Path.Combine(ordnerPfad, "Sicherung")
                    ' With a single argument, Path.Combine returns the path unchanged.
                    Dim sourceFile = Path.Combine(extrahierterPfad)
                    Dim zielFile = Path.Combine(ordnerPfad, "Sicherung", name & "_" & zeitstempel & If(zaehler > 1, "_" & zaehler, "") & erweiterung)
                    ' Zielordner erstellen, falls er nicht existiert
                    If Not Directory.Exists(zielOrdner2) Then
                        Directory.CreateDirectory(zielOrdner2)
                    End If
                    If File.Exists(zielFile) Then
                        zaehler += 1
                    Else
                        File.Move(sourceFile, zielFile)
                    End If
                End While

                ' 3.5. Ordner erstellen
                Directory.CreateDirectory(ordnerPfad)

                ' 3.6. Datei extrahieren
                Try
                    ' This is called without overwrite, which works because any existing file was
                    ' moved away above. Any remaining IO error stops the whole run.
                    eintrag.ExtractToFile(extrahierterPfad)
                Catch ex As Exception
                    poFehler.Fehlercode = -99
                    poFehler.Fehlermeldung = $"Fehler beim Extrahieren von {eintrag.FullName}: {ex.Message}"
                    Return
                End Try
            Next
        End Using

        poFehler.Fehlercode = 0
        poFehler.Fehlermeldung = "Das Entpacken des Dokumente-Updates war erfolgreich."

    End Sub

    ''' <summary>
    ''' Packs exactly one file into a new archive, and the entry is named by the file name alone,
    ''' without its folder. In Create mode ZipFile.Open fails if the archive file already exists.
    ''' Every error, including that one, is reported as -5 together with its stack trace.
    ''' </summary>
    Public Sub PackeArchiv(piQuellPfadDateienOrdner As String, piZielPfadArchiv As String, ByRef poFehler As cFehler)

        ' Die Funktion packt die ausgewählte Datei in eine ZIP-Datei.
        ' Parameter: Dateipfad, ZIP-Datei-Pfad

        Try
            ' Erstelle die ZIP-Datei
            Using zip As ZipArchive = ZipFile.Open(piZielPfadArchiv, ZipArchiveMode.Create)
                Dim neueArchivEntry = zip.CreateEntry(Path.GetFileName(piQuellPfadDateienOrdner))

                ' Erstelle einen Stream für die Datei in der ZIP-Datei
                Using zipEntryStream As Stream = neueArchivEntry.Open()
                    Using quelle As Stream = File.OpenRead(piQuellPfadDateienOrdner)
                        quelle.CopyTo(zipEntryStream)
                    End Using
                End Using


            End Using

            poFehler.Fehlercode = 0
            poFehler.Fehlermeldung = $"Die ZIP-Datei '{piZielPfadArchiv}' wurde erfolgreich erstellt."

        Catch ex As Exception
            poFehler.Fehlercode = -5
            poFehler.Fehlermeldung = $"Ein unerwarteter Fehler ist aufgetreten: Message={ex.Message}, Stacktrace={ex.StackTrace}"

        End Try

    End Sub

End Class
