' Links one Diagnose to one Diagnosegruppe by storing both ids alongside overridable references to
' each side.
Namespace ModelsBenutzer
Public Class Diagnosezudiagnosegruppe
    Public Property DiagnosezudiagnosegruppeId As Long
    Public Property DiagnoseId As Long
    Public Property DiagnosegruppeId As Long
    Public Overridable Property Diagnose As Diagnose
    Public Overridable Property Diagnosegruppe As Diagnosegruppe
End Class
End Namespace
