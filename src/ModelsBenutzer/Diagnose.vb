' Holds one diagnosis with its label, two file names and optional search terms, reaches its groups
' through Diagnosezudiagnosegruppe records, and builds a display text from label and terms.
Namespace ModelsBenutzer
Public Class Diagnose
    Public Property DiagnoseId As Long
    Public Property DiagnoseBezeichnung As String
    Public Property DiagnoseDiagnosedateiname As String
    Public Property DiagnoseChecklistedateiname As String
    ''' <summary>
    ''' Starts as an empty list and cannot be reassigned, so callers add or remove links without a
    ''' null check.
    ''' </summary>
    Public Overridable ReadOnly Property Diagnosezudiagnosegruppes As ICollection(Of Diagnosezudiagnosegruppe) = New List(Of Diagnosezudiagnosegruppe)
    Public Property DiagnoseSuchbegriffe As String
    Public ReadOnly Property DiagnoseAnzeige As String
        Get
            ' Label "A" with terms "b" gives "A (b)", while Nothing, empty or blank terms give
            ' just "A".
            If Not String.IsNullOrWhiteSpace(DiagnoseSuchbegriffe) Then
                Return $"{DiagnoseBezeichnung} ({DiagnoseSuchbegriffe})"
            Else
                Return DiagnoseBezeichnung
            End If
        End Get
    End Property
End Class
End Namespace
