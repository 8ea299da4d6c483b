' Holds one group's label, remark, default marker and sort key, and reaches its diagnoses through
' the link records it collects.
Namespace ModelsBenutzer
Public Class Diagnosegruppe
    Public Property DiagnosegruppeId As Long
    Public Property DiagnosegruppeBezeichnung As String
    Public Property DiagnosegruppeBemerkung As String
    Public Property DiagnosegruppeIststandardwert As Long
    Public Property DiagnosegruppeSort As Long
    ''' <summary>
    ''' Empty at creation and not reassignable, so links are only added or removed.
    ''' </summary>
    Public Overridable ReadOnly Property Diagnosezudiagnosegruppes As ICollection(Of Diagnosezudiagnosegruppe) = New List(Of Diagnosezudiagnosegruppe)
End Class
End Namespace
