' Central source of program settings, answered through read-only properties that fetch each value
' on every access instead of caching it. Values come from one of three places: fixed strings in
' this class, a parameter table read through HoleParameterAusDB, and configuration keys read
' through HoleParameterAusAppConfig. Folder paths are built by joining PfadDokumente, read from
' configuration, with a fixed subfolder name. Only SchriftGroesse writes back, through
' SetzeParameterInDB, and SessionId is the only value kept per instance.
Imports ValdaRex_statisch
Namespace Global.MivoLix

Public Class cProgrammParameter

#Region "Properties"

  ''' <summary>
  ''' Zero means no session id has been created yet; SessionId fills it on first read, so each
  ''' instance gets its own id.
  ''' </summary>
  Private lngSessionId As Long = 0
  ''' <summary>
  ''' Shared, so one debug flag is seen by every instance of this class.
  ''' </summary>
  Private Shared blnDebugModus As Boolean = False

#End Region

#Region "Properties"

  Public Shared Property DebugModus As Boolean
    Get
      Return blnDebugModus
    End Get
    Set(value As Boolean)
      blnDebugModus = value
    End Set
  End Property

  ''' <summary>
  ''' The database text is converted with CInt, so a missing parameter reads as -1, the fallback of
  ''' HoleParameterAusDB.
  ''' </summary>
  Public ReadOnly Property AnzahlErlaubteStarts As Integer
    Get
      Return CInt(HoleParameterAusDB("AnzahlErlaubteStarts"))
    End Get
  End Property

  Public ReadOnly Property AnzahlMaxLogEintraege As Long
    Get
      Return CLng(HoleParameterAusDB("AnzahlMaxLogEintraege"))
    End Get
  End Property

  ''' <summary>
  ''' Ausgeschriebene Version der Fahrerlaubnis zur Fahrgastbeförderung. Abgekürzt FzF.
  ''' </summary>
  Public ReadOnly Property FzF As String
    Get
      Return "Fahrerlaubnis zur Fahrgastbeförderung"
    End Get
  End Property

  ''' <summary>
  ''' The stored text is passed to Color.FromName, so the database is expected to hold a known color
  ''' name such as "Red".
  ''' </summary>
  Public ReadOnly Property FarbeFehler As Color
    Get
      Return Color.FromName(HoleParameterAusDB("FarbeFehler"))
    End Get
  End Property

  Public ReadOnly Property FarbeMarkierungWord As String
    Get
      Return HoleParameterAusDB("FarbeMarkierungWord")
    End Get
  End Property

  Public ReadOnly Property FarbeNormal As Color
    Get
      Return Color.FromName(HoleParameterAusDB("FarbeNormal"))
    End Get
  End Property

  Public ReadOnly Property Ja As String
    Get
      Return HoleParameterAusDB("Ja")
    End Get
  End Property

  Public ReadOnly Property KennwortWordDokumente As String
    Get
      Return HoleParameterAusAppConfig("WordDokumentKennwort", "AppSettings")
    End Get
  End Property

  Public ReadOnly Property LizenzServerSkriptAdresse As String
    Get
      Return "http://lizenzserver.example/lizenz.php"
    End Get
  End Property

  Public ReadOnly Property Logdatei As String
    Get
      Return HoleParameterAusDB("Logdatei")
    End Get
  End Property

  Public ReadOnly Property LogdateiCSV As String
    Get
      Return HoleParameterAusDB("LogdateiCSV")
    End Get
  End Property

  Public ReadOnly Property Nein As String
    Get
      Return HoleParameterAusDB("Nein")
    End Get
  End Property

#Region "Ordner"

  Public ReadOnly Property OrdnerBegutachtendeStellen As String
    Get
      Return "BegutachtendeStellen"
    End Get
  End Property

  Public ReadOnly Property OrdnerDatenbank As String
    Get
      Return "Datenbank"
    End Get
  End Property

  Public ReadOnly Property OrdnerDiagnosen As String
    Get
      Return "Diagnosen"
    End Get
  End Property

  Public ReadOnly Property OrdnerDownloads As String
    Get
      Return "Downloads"
    End Get
  End Property

  Public ReadOnly Property OrdnerGespeicherteRohgutachten As String
    Get
      Return "Gespeicherte Rohgutachten"
    End Get
  End Property

  Public ReadOnly Property OrdnerHandbuch As String
    Get
      Return "Handbuch"
    End Get
  End Property

  Public ReadOnly Property OrdnerLogdateien As String
    Get
      Return "Logdateien"
    End Get
  End Property

  Public ReadOnly Property OrdnerQuellen As String
    Get
      Return "Quellen"
    End Get
  End Property

  Public ReadOnly Property OrdnerGespeicherteDialogeingaben As String
    Get
      Return "Gespeicherte Dialogeingaben"
    End Get
  End Property

  Public ReadOnly Property OrdnerTemp As String
    Get
      Return "Temp"
    End Get
  End Property

  Public ReadOnly Property OrdnerVersionshistorie As String
    Get
      Return "Versionshistorie"
    End Get
  End Property

  Public ReadOnly Property OrdnerGutachtenvorlagen As String
    Get
      Return "Gutachtenvorlagen"
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Pfad, unter welchem die Dateien der begutachtenden Stellen abgelegt sind.
  ''' </summary>
  Public ReadOnly Property PfadBegutachtendeStellen As String
    Get
      ' If PfadDokumente is "C:\Daten", this gives "C:\Daten\BegutachtendeStellen\"; the other
      ' Pfad properties follow the same pattern and also end with a backslash.
      Return PfadDokumente & "\" & OrdnerBegutachtendeStellen & "\"
    End Get
  End Property

  Public ReadOnly Property PfadBenutzerDatenbank As String
    Get
      ' The two database files sit in the same Datenbank subfolder and differ only in their file
      ' names.
      Return PfadDokumente & "\" & OrdnerDatenbank & "\" & "ZalleVanBenutzerDB.db"
    End Get
  End Property

  Public ReadOnly Property PfadProgrammDatenbank As String
    Get
      Return PfadDokumente & "\" & OrdnerDatenbank & "\" & "ZalleVanProgrammDB.db"
    End Get
  End Property

  Public ReadOnly Property PfadDiagnosen As String
    Get
      Return PfadDokumente & "\" & OrdnerDiagnosen & "\"
    End Get
  End Property

  Public ReadOnly Property PfadDownloads As String
    Get
      Return PfadDokumente & "\" & OrdnerDownloads & "\"
    End Get
  End Property

  Public ReadOnly Property PfadGespeicherteDialogeingaben As String
    Get
      Return PfadDokumente & "\" & OrdnerGespeicherteDialogeingaben & "\"
    End Get
  End Property

  Public ReadOnly Property PfadDokumente As String
    Get
      ' When the configuration key cannot be read, this returns Nothing, and VB's & treats Nothing
      ' as an empty string, so derived paths then start with "\".
      Return HoleParameterAusAppConfig("AblageortBenutzerspezifischeDaten", "MeineEinstellungen")
    End Get
  End Property

  Public ReadOnly Property PfadGespeicherteRohgutachten As String
    Get
      Return PfadDokumente & "\" & OrdnerGespeicherteRohgutachten & "\"
    End Get
  End Property

  Public ReadOnly Property PfadLogateien As String
    Get
      Return PfadDokumente & "\" & OrdnerLogdateien & "\"
    End Get
  End Property

  Public ReadOnly Property PfadHandbuch As String
    Get
      Return PfadDokumente & "\" & OrdnerHandbuch & "\"
    End Get
  End Property

  Public ReadOnly Property PfadProgramm As String
    Get
      ' Unlike the other paths, this is the program's start folder and does not depend on
      ' configuration.
      Return Application.StartupPath
    End Get
  End Property

  Public ReadOnly Property PfadQuellen As String
    Get
      Return PfadDokumente & "\" & OrdnerQuellen & "\"
    End Get
  End Property

  Public ReadOnly Property PfadTemp As String
    Get
      Return PfadDokumente & "\" & OrdnerTemp & "\"
    End Get
  End Property

  Public ReadOnly Property PfadVersionshistorie As String
    Get
      Return PfadDokumente & "\" & OrdnerVersionshistorie & "\"
    End Get
  End Property

  Public ReadOnly Property PfadGutachtenvorlagen As String
    Get
      Return PfadDokumente & "\" & OrdnerGutachtenvorlagen & "\"
    End Get
  End Property

  Public ReadOnly Property ProgrammName As String
    Get
      Return "ZalleVan"
    End Get
  End Property

  Public Property SchriftGroesse As Integer
    Get
      ' Each read goes to the database, so a value written by the setter is seen on the next read.
      Return CInt(HoleParameterAusDB("SchriftGroessse"))
    End Get
    Set(value As Integer)
      SetzeParameterInDB("SchriftGroessse", CStr(value))
    End Set
  End Property

  Public ReadOnly Property SessionId As Long
    Get
      ' Because the id is created on first access, two instances created at different times can
      ' hold different ids.
      If lngSessionId = 0 Then
        ' The timestamp pattern yields a 14-digit number (year, month, day, hour, minute, second),
        ' which fits in a Long; two ids created in the same second are equal.
        lngSessionId = Convert.ToInt64(DateTime.Now.ToString("yyyyMMddHHmmss"))
      End If
      Return lngSessionId
    End Get
  End Property

  Public ReadOnly Property SoftwareVersion As String
    Get
      Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    End Get
  End Property

  Public ReadOnly Property DokumentenVersion As String
    Get
      Dim cAppConfig As New cAppConfig
      Dim DokVersion As String = ""
      Dim Fehler As New cFehler

      ' The value comes back through DokVersion and the outcome through Fehler, whose Fehlercode
      ' of 0 means success.
      cAppConfig.LiesSchluesselWert("DokumentenVersion", DokVersion, Fehler)

      If Fehler.Fehlercode = 0 Then
        Return DokVersion
      End If
      Return "nicht lesbar"
    End Get
  End Property

  Public ReadOnly Property TextMarkierung As Boolean
    Get
      Return Convert.ToBoolean(HoleParameterAusDB("TextMarkierung"))
    End Get
  End Property

  Public ReadOnly Property WordSichtbar As Boolean
    Get
      Return Convert.ToBoolean(HoleParameterAusDB("WordSichtbar"))
    End Get
  End Property

#End Region

#Region "Methoden"

#Region "Holen"

  ''' <summary>
  ''' Every call logs the request, opens a new database context and disposes it on return, so
  ''' repeated property reads each cost a separate query.
  ''' </summary>
  Private Function HoleParameterAusDB(ByVal PiParameterName As String) As String
    Dim Logger As New cLoggen

    Logger.Loggen($"Hole Parameterwert von Parameter {PiParameterName} aus Datenbank.", Nothing, "Info")

    Using Db As New Models.ZalleVanProgrammContext
      ' Both sides are upper-cased, so "farbenormal" and "FarbeNormal" find the same row.
      Dim Parameter = Db.Programmparameters.Where(Function(pp) pp.ProgrammparameterName.ToUpper = UCase(PiParameterName)).ToArray

      ' Only exactly one matching row counts as found; zero rows or duplicate names both take the
      ' fallback branch.
      If Parameter.Count = 1 Then
        Logger.Loggen($"Parameter {PiParameterName} wurde gefunden und der Wert {Parameter(0).ProgrammparameterWert.ToString} ermittelt.", Nothing, "Info")
        Return Parameter(0).ProgrammparameterWert.ToString
      Else
        Logger.Loggen($"Keinen oder zu viele Parameter {PiParameterName} gefunden.", Nothing, "Fehler")
        ' Nur zum Schein!
        Return "-1"
      End If
    End Using
  End Function

#End Region

#Region "Setzen"

  ''' <summary>
  ''' Logging is off unless PiLoggen is True; the SchriftGroesse setter does not pass it, so its
  ''' writes go unlogged.
  ''' </summary>
  Private Function SetzeParameterInDB(ByVal PiParameterName As String, ByVal PiParameterWert As String, Optional PiLoggen As Boolean = False) As Boolean
    Dim Logger As New cLoggen

    If PiLoggen Then Logger.Loggen($"Setze Parameterwert von Parameter {PiParameterName} in der Datenbank auf den Wert {PiParameterWert}", Nothing, "Info")

    Using Db As New Models.ZalleVanProgrammContext
      ' Same case-insensitive lookup as HoleParameterAusDB, so reads and writes address the same
      ' row.
      Dim Parameter = Db.Programmparameters.Where(Function(pp) pp.ProgrammparameterName.ToUpper = UCase(PiParameterName)).ToArray

      If Parameter.Count = 1 Then
        If PiLoggen Then Logger.Loggen($"Parameter {PiParameterName} wurde auf {PiParameterWert} gesetzt.", Nothing, "Info")
        ' The row was loaded by this context and is tracked, so changing its value and calling
        ' SaveChanges writes the update back.
        Parameter(0).ProgrammparameterWert = PiParameterWert
        Db.SaveChanges()
        Return True
      Else
        If PiLoggen Then Logger.Loggen($"Keinen oder zu viele Parameter {PiParameterName} gefunden.", Nothing, "Fehler")
        ' With zero or several matching rows nothing is written, and False is returned.
        Return False
      End If
    End Using
  End Function

#End Region

#Region "Hilfsmethoden"

  ''' <summary>
  ''' Returns Nothing on a read error, not an empty string, so callers can tell a failed read from
  ''' an empty value.
  ''' </summary>
  Private Function HoleParameterAusAppConfig(ByVal PiParameterName As String, Optional ByVal piSektion As String = "AppSettings") As String
    Dim Logger As New cLoggen
    Dim cAppConfig As New cAppConfig
    Dim ParameterWert As String = ""
    Dim Fehler As New cFehler

    ' The key name is the only lookup argument passed to LiesSchluesselWert.
    cAppConfig.LiesSchluesselWert(PiParameterName, ParameterWert, Fehler)

    If Fehler.Fehlercode <> 0 Then
      ' The failure is logged at level "Info" with the Fehlercode and message from Fehler before
      ' Nothing is returned.
      Logger.Loggen($"Fehler beim Holen eines Wertes aus app.config. Fehlercode={Fehler.Fehlercode}, Fehlermeldung={Fehler.Fehlermeldung}", Nothing, "Info")
      Return Nothing
    End If

    Return ParameterWert
  End Function

#End Region

#End Region

End Class

End Namespace
