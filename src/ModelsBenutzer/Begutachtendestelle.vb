' Holds an id, a display label and a file name for one record.
Namespace ModelsBenutzer
Public Class Begutachtendestelle
    Public Property BegutachtendestelleId As Long
    Public Property BegutachtendestelleBezeichnung As String
    Public Property BegutachtendestelleDateiname As String
End Class
End Namespace
