' Plain data classes with no logic of their own, grouped in two namespaces, each holding its
' values in auto-implemented properties. Links between classes are an id property next to an
' Overridable object property of the related type. There is also one collection, from a
' Gutachtenveranlasser to its Gutachtenveranlasserfragestellung items.
Namespace ModelsBenutzer

	Public Class Gutachtenveranlasser
		Public Sub New()
			' The collection property is ReadOnly, so this constructor is the only place it is
			' set. It is never Nothing for an object made with New, and callers change its items
			' rather than replace it.
			GutachtenveranlasserFragestellungs = New List(Of Gutachtenveranlasserfragestellung)
		End Sub

		Public Property GutachtenveranlasserId As Long
		Public Property GutachtenveranlasserBezeichnung As String
		Public Property GutachtenveranlasserLandkreis As String
		Public Property GutachtenveranlasserAbteilung As String
		Public Overridable ReadOnly Property GutachtenveranlasserFragestellungs As ICollection(Of Gutachtenveranlasserfragestellung)
	End Class

	Public Class Gutachtenveranlasserfragestellung
		Public Property GutachtenveranlasserFragestellungId As Long
		''' <summary>
		''' This id and the Gutachtenveranlasser property are separate, and nothing here keeps them
		''' in step when one changes.
		''' </summary>
		Public Property GutachtenveranlasserId As Long
		Public Property GutachtenartId As Long
		Public Property GutachtenveranlasserFragestellungFragestellung As String
        Public Overridable Property Gutachtenveranlasser As Gutachtenveranlasser
    End Class

	Public Class Parameter
		Public Property ParameterId As Long
		Public Property ParameterName As String
		Public Property ParameterWert As String
	End Class

    Public Class Updatelog
        Public Property UpdatelogId As Long
        ''' <summary>
        ''' Date and time are a String, so any format or parsing is left to the code that writes and
        ''' reads it.
        ''' </summary>
        Public Property UpdatelogDatumuhrzeit As String
        Public Property UpdatelogDateiname As String
        Public Property UpdatelogMeldung As String
    End Class

    Public Class Vorlage
        Public Property VorlageId As Long
        Public Property GutachtenartId As Long
        Public Property VorlageDateiname As String
        Public Property VorlageBezeichnung As String
    End Class

End Namespace

Namespace Models

    Public Class Aktuellerdialoginhalt
        Public Sub New()
        End Sub
        Public Property FormularfeldId As Long
        Public Property FormularfeldName As String
        ''' <summary>
        ''' Nullable, unlike FormularfeldId, so an entry can carry a field without a value id.
        ''' </summary>
        Public Property FormularfeldwertId As Long?
        Public Property FormularfeldwertWert As String
        Public Overridable Property Formularfeld As Formularfeld
    End Class

    Public Class Aktuelletextmarke
        Public Sub New()
        End Sub
        Public Property AktuelletextmarkeId As Long
        Public Property TextmarkeId As Long
        Public Property AktuelletextmarkeName As String
        Public Property AktuelletextmarkeDateipfad As String
        Public Property AktuelletextmarkeEinfuegetext As String
        Public Property TextmarkePrio As Long
        Public Overridable Property Textmarke As Textmarke
    End Class

    Public Class Alletextmarkenmitinhalt
        Public Sub New()
        End Sub
        ''' <summary>
        ''' These ids are Integer or nullable Integer, while the matching ids elsewhere are Long.
        ''' Copying between them needs a conversion that overflows above Integer.MaxValue.
        ''' </summary>
        Public Property TextmarkeId As Integer
        Public Property TextmarkeName As String
        Public Property FormularfeldId As Integer?
        Public Property FormularfeldName As String
        Public Property FormularfeldwertId As Integer?
        Public Property FormularfeldwertWert As String
        Public Property TextmarkeinhaltDateipfad As String
        Public Property TextmarkeinhaltId As Integer?
        Public Property TextmarkeinhaltText As String
    End Class

    Public Class AlletextmarkenTestdokument
        Public Sub New()
        End Sub
        Public Property TextmarkeNurname As String
        Public Property TextmarkeName As String
    End Class

    Public Class Fahrerlaubnisklasse
        Public Sub New()
        End Sub
        Public Property FahrerlaubnisklasseId As Long
        Public Property FahrerlaubnisklasseBezeichnung As String
    End Class

End Namespace
