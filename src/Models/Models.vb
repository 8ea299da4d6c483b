Namespace Models

    ''' <summary>
    ''' One form field: its display texts, font size and nullable layout numbers (tab, position,
    ''' size), plus the values, placeholders and placeholder contents that point back to it. The
    ''' constructor fills the three collections with empty lists, so a newly created field can take
    ''' Add calls without a Nothing check.
    ''' </summary>
    Public Class Formularfeld
        Public Sub New()
            Formularfeldwerts = New List(Of Formularfeldwert)
            Textmarkes = New List(Of Textmarke)
            Textmarkeinhalts = New List(Of Textmarkeinhalt)
        End Sub
        Public Property FormularfeldId As Long
        Public Property FormularfeldName As String
        Public Property FormularfeldArt As String
        Public Property FormularfeldText As String
        Public Property FormularfeldHilfetext As String
        Public Property FormularfeldStandardtext As String
        Public Property FormularfeldPlatzhaltertext As String
        ''' <summary>
        ''' The nullable numbers below keep Nothing apart from 0, so readers must test HasValue
        ''' before using them in arithmetic.
        ''' </summary>
        Public Property FormularfeldSchriftgroesse As Double?
        Public Property FormularfeldTab As Long?
        Public Property FormularfeldTabstop As Long?
        Public Property FormularfeldLinks As Long?
        Public Property FormularfeldOben As Long?
        Public Property FormularfeldBreite As Long?
        Public Property FormularfeldHoehe As Long?
        ''' <summary>
        ''' Navigation properties are Overridable, which EF Core's lazy-loading proxies need if they
        ''' are switched on. Otherwise they are filled only when a query includes them, as cWord
        ''' does with Include for Textmarke.Formularfeld.
        ''' </summary>
        Public Overridable Property Aktuellerdialoginhalt As Aktuellerdialoginhalt
        Public Overridable Property Formularfeldwerts As ICollection(Of Formularfeldwert)
        Public Overridable Property Textmarkes As ICollection(Of Textmarke)
        Public Overridable Property Textmarkeinhalts As ICollection(Of Textmarkeinhalt)
    End Class

    ''' <summary>
    ''' A stored value that belongs to a field through FormularfeldId. That id is nullable, so a
    ''' value can exist without a field, and Formularfeld is then Nothing.
    ''' </summary>
    Public Class Formularfeldwert
        Public Sub New()
            TextmarkeinhaltFormularfeldwerts = New List(Of Textmarkeinhalt)
            TextmarkeinhaltFormularfeldwert2s = New List(Of Textmarkeinhalt)
        End Sub
        Public Property FormularfeldwertId As Long
        Public Property FormularfeldId As Long?
        Public Property FormularfeldwertWert As String
        ''' <summary>
        ''' Kept as a number, not a Boolean, so Nothing, 0 and other numbers are distinct states.
        ''' </summary>
        Public Property FormularfeldwertIststandardwert As Long?
        Public Overridable Property Formularfeld As Formularfeld
        ''' <summary>
        ''' There are two collections because Textmarkeinhalt refers to a Formularfeldwert twice,
        ''' through FormularfeldwertId and Formularfeldwert2Id. One content row can therefore sit in
        ''' the lists of two different values.
        ''' </summary>
        Public Overridable Property TextmarkeinhaltFormularfeldwerts As ICollection(Of Textmarkeinhalt)
        Public Overridable Property TextmarkeinhaltFormularfeldwert2s As ICollection(Of Textmarkeinhalt)
    End Class

    ''' <summary>
    ''' Link row between a field and a Gutachtenart, holding only ids and no navigations. cWord
    ''' selects the FormularfeldIds for one GutachtenartId and then picks the Textmarkes whose
    ''' FormularfeldId is among them.
    ''' </summary>
    Public Class Formularfeldzugutachtenart
        Public Property FormularfeldzugutachtenartId As Long
        Public Property FormularfeldId As Long
        Public Property GutachtenartId As Long
    End Class

    Public Class Gutachtenart
        Public Property GutachtenartId As Long
        Public Property GutachtenartBezeichnung As String
        ''' <summary>
        ''' Compared for exact equality with a form's Name to find the Gutachtenart of a dialog. If
        ''' no row matches, cWord logs an error and builds no sample document.
        ''' </summary>
        Public Property GutachtenartFormname As String
        Public Property GutachtenartParagraph As Long
        Public Property GutachtenartSortierung As Long
    End Class

    Public Class Logtabelle
        Public Property LogtabelleId As Long
        ''' <summary>
        ''' Date and time are kept as text, so sorting by this column matches time order only if
        ''' every writer uses one sortable format.
        ''' </summary>
        Public Property LogtabelleDatumuhrzeit As String
        Public Property LogtabelleSessionid As Long?
        Public Property LogtabelleMeldungsart As String
        Public Property LogtabelleProzedur As String
        Public Property LogtabelleMeldungstext As String
    End Class

    Public Class Programmparameter
        Public Property ProgrammparameterId As Long
        Public Property ProgrammparameterName As String
        Public Property ProgrammparameterWert As String
        Public Property ProgrammparameterKategorie As String
        Public Property ProgrammparameterDialogbezeichnung As String
        Public Property ProgrammparameterAenderbar As Long?
        Public Property ProgrammparameterAnzeigen As Long?
    End Class

    Public Class Pruefungsergebni
        Public Property PruefungsergebnisId As Long
        Public Property PruefungsergebnisPruefungsname As String
        Public Property PruefungsergebnisMeldungstext As String
        Public Property PruefungsergebnisIstauffaellig As Long?
    End Class

    ''' <summary>
    ''' A placeholder name searched for in documents, optionally tied to one field. Rows whose
    ''' FormularfeldId is Nothing never match the id list cWord builds, so they do not appear in the
    ''' sample document.
    ''' </summary>
    Public Class Textmarke
        Public Sub New()
            Aktuelletextmarkes = New List(Of Aktuelletextmarke)
            Textmarkeinhalts = New List(Of Textmarkeinhalt)
        End Sub
        Public Property TextmarkeId As Long
        Public Property TextmarkeName As String
        Public Property TextmarkeHandler As String
        Public Property TextmarkePrio As Long?
        Public Property FormularfeldId As Long?
        Public Overridable Property Formularfeld As Formularfeld
        Public Overridable Property Aktuelletextmarkes As ICollection(Of Aktuelletextmarke)
        Public Overridable Property Textmarkeinhalts As ICollection(Of Textmarkeinhalt)
    End Class

    ''' <summary>
    ''' Content for a placeholder, as text or as a file path, with optional references to a field
    ''' and up to two field values. Every foreign key is nullable, so each navigation may be
    ''' Nothing.
    ''' </summary>
    Public Class Textmarkeinhalt
        Public Property TextmarkeinhaltId As Long
        Public Property TextmarkeId As Long?
        Public Property Formularfeld2Id As Long?
        Public Property FormularfeldwertId As Long?
        Public Property Formularfeldwert2Id As Long?
        Public Property TextmarkeinhaltText As String
        Public Property TextmarkeinhaltDateipfad As String
        Public Overridable Property Textmarke As Textmarke
        Public Overridable Property Formularfeld2 As Formularfeld
        Public Overridable Property Formularfeldwert As Formularfeldwert
        Public Overridable Property Formularfeldwert2 As Formularfeldwert
    End Class

    Public Class Versionen
        Public Property VersionenId As Long
        Public Property VersionenAlt As String
        Public Property VersionenNeu As String
        Public Property VersionenUpdatehandler As String
    End Class

End Namespace
