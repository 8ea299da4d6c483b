''' <summary>
''' Carries an error code and message back from a call: the callee fills it, and callers such as
''' SendeEmail treat any nonzero Fehlercode as a failure.
''' </summary>
Public Class cFehler

#Region "Variablendeklaration"
    Private intFehlercode As Integer
    Private strFehlermeldung As String
#End Region

#Region "Properties"
    Public Property Fehlercode() As Integer
        Get
            ' Assigning to the property name sets the Get return value, as in a VB function.
            Fehlercode = intFehlercode
        End Get
        Set(ByVal value As Integer)
            intFehlercode = value
        End Set
    End Property
    Public Property Fehlermeldung() As String
        Get
            Fehlermeldung = strFehlermeldung
        End Get
        Set(ByVal value As String)
            strFehlermeldung = value
        End Set
    End Property
#End Region

End Class
