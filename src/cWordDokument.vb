''' <summary>
''' Holds five string values about a document, each kept in its own private field and returned or
''' replaced unchanged through a read-write property, with no checks or derived values.
''' </summary>
Public Class cWordDokument
    ''' <summary>
    ''' All five fields stay Nothing until their property is set.
    ''' </summary>
    Private strDateiname As String
    Private strPfad As String
    Private strPfadDateiname As String
    Private strBezeichnung As String
    Private strKategorie As String

    Public Property Dateiname As String
        Get
            Return strDateiname
        End Get
        Set(value As String)
            strDateiname = value
        End Set
    End Property

    Public Property Pfad As String
        Get
            Return strPfad
        End Get
        Set(value As String)
            strPfad = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separately from Pfad and Dateiname: setting those never updates this value, and nothing
    ''' here checks that the three agree.
    ''' </summary>
    Public Property PfadDateiname As String
        Get
            Return strPfadDateiname
        End Get
        Set(value As String)
            strPfadDateiname = value
        End Set
    End Property

    Public Property Bezeichnung As String
        Get
            Return strBezeichnung
        End Get
        Set(value As String)
            strBezeichnung = value
        End Set
    End Property

    Public Property Kategorie As String
        Get
            Return strKategorie
        End Get
        Set(value As String)
            strKategorie = value
        End Set
    End Property

End Class
