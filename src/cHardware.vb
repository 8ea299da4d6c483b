' Builds a hardware identifier from the first baseboard and first processor serial numbers
' reported by WMI, concatenated mainboard first and hashed with SHA-256 into lowercase hex. Two
' parallel sets of methods exist: the functions return the value directly and return a sentinel
' string after logging a failure, while the subs ending in 2 hand back the value and a cFehler
' status through ByRef arguments. In that status, Fehlercode 0 marks success and -1 marks failure.
' ErmittleHardwareId2 runs the three 2-steps in order and stops at the first non-zero code.
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Public Class cHardware

    'Mainboard
    Public Function HoleMainboardId() As String
        Dim poLoggen As New cLoggen
        Try
            Dim oBoardQuery As New SelectQuery("Win32_BaseBoard")
            Dim oBoardSearch As New ManagementObjectSearcher(oBoardQuery)
            ' Returning inside the loop means only the first Win32_BaseBoard instance is used,
            ' even on machines that report several.
            For Each oBoard As ManagementObject In oBoardSearch.Get
                ' A missing SerialNumber value makes ToString throw, so it lands in the Catch and
                ' yields "0" like any other WMI failure.
                Return oBoard("SerialNumber").ToString
            Next
        Catch ex As Exception
            poLoggen.Loggen("Die Mainboard-ID konnte nicht geholt werden." & vbNewLine & "Fehler: " & ex.Message, Nothing, "F", Nothing, Nothing, False, 0)
            ' The "0" sentinel is still hashed by ErmittleHardwareId, so a failed lookup gives a
            ' stable but different identifier instead of an error.
            Return "0"
        End Try
    End Function

    'Prozessor
    Public Function HoleProzessorId() As String
        Dim poLoggen As New cLoggen
        Try
            Dim oProcessorQuery As New SelectQuery("Win32_processor")
            Dim oProcessorSearch As New ManagementObjectSearcher(oProcessorQuery)
            For Each oProcessor As ManagementObject In oProcessorSearch.Get
                Return oProcessor("SerialNumber").ToString
            Next
        Catch ex As Exception
            poLoggen.Loggen("Die Prozessor-ID konnte nicht geholt werden." & vbNewLine & "Fehler: " & ex.Message, Nothing, "F", Nothing, Nothing, False, 0)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Converts the string to UTF-8 bytes, then to SHA-256, then to hex with no separators.
    ''' </summary>
    Public Function GeneriereSHA256Hash(ByVal PiString As String) As String
        Dim oValue() As Byte = Encoding.UTF8.GetBytes(PiString)
        Dim sha As New SHA256CryptoServiceProvider

        oValue = sha.ComputeHash(oValue)
        Dim hash As String = ""

        ' Each of the 32 digest bytes becomes two lowercase hex digits, for example 10 becomes
        ' "0a" and 255 becomes "ff", so the result is always 64 characters long.
        For Each by As Byte In oValue
            hash += by.ToString("x2")
        Next
        Return hash
    End Function

    Public Function ErmittleHardwareId() As String
        Dim poLoggen As New cLoggen
        Dim oHardwareKey As String
        Try
            ' The two getters catch their own errors, so this Catch only sees failures from
            ' hashing or concatenation. A failed getter just contributes "0" to the hashed text.
            oHardwareKey = GeneriereSHA256Hash(HoleMainboardId() & HoleProzessorId())
            Return oHardwareKey
        Catch ex As Exception
            poLoggen.Loggen("cHardware.ErmittleHardwareId. " & "Fehler beim Ermitteln der HardwareId. Fehlermeldung: " & ex.Message, Nothing, "Info", Nothing, Nothing, False, 0)
            Return "Fehler beim Ermitteln der HardwareId."
        End Try
    End Function

    'Mainboard
    Public Sub HoleMainboardId2(ByRef poSeriennummer As String, ByRef poErgebnis As cFehler)
        Dim poLoggen As New cLoggen
        Try
            Dim oBoardQuery As New SelectQuery("Win32_BaseBoard")
            Dim oBoardSearch As New ManagementObjectSearcher(oBoardQuery)
            For Each oBoard As ManagementObject In oBoardSearch.Get
                ' Exit For keeps only the first instance. With no instances the loop body never
                ' runs, and both ByRef arguments keep whatever the caller passed in.
                poSeriennummer = oBoard("SerialNumber").ToString
                poErgebnis.Fehlercode = 0
                poErgebnis.Fehlermeldung = "Die Mainboard-ID konnte erfolgreich ermittelt werden."
                Exit For
            Next
        Catch ex As Exception
            poLoggen.Loggen("Die Mainboard-ID konnte nicht ermittelt werden." & " Fehler: " & ex.Message, Nothing, "Info", Nothing, Nothing, False, 0)
            ' CStr(1) gives the failure sentinel "1", unlike the "0" used by HoleMainboardId.
            poSeriennummer = CStr(1)
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = "Die Mainboard-ID konnte nicht ermittelt werden." & " Fehler: " & ex.Message
        End Try
    End Sub

    'Prozessor
    Public Sub HoleProzessorId2(ByRef poSeriennummer As String, ByRef poErgebnis As cFehler)
        Dim poLoggen As New cLoggen
        Try
            Dim oProcessorQuery As New SelectQuery("Win32_processor")
            Dim oProcessorSearch As New ManagementObjectSearcher(oProcessorQuery)
            For Each oProcessor As ManagementObject In oProcessorSearch.Get
                poSeriennummer = oProcessor("SerialNumber").ToString
                poErgebnis.Fehlercode = 0
                poErgebnis.Fehlermeldung = "Die Prozessor-ID konnte erfolgreich ermittelt werden."
                Exit For
            Next
        Catch ex As Exception
            poLoggen.Loggen("Die Prozessor-ID konnte nicht ermittelt werden." & " Fehler: " & ex.Message, Nothing, "Info", Nothing, Nothing, False, 0)
            poSeriennummer = CStr(1)
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = "Die Prozessor-ID konnte nicht ermittelt werden." & " Fehler: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same hashing as GeneriereSHA256Hash, but the result and status are reported through the
    ''' ByRef arguments, and "1" is returned on failure.
    ''' </summary>
    Public Sub GeneriereSHA256Hash2(ByVal piString As String, ByRef poHashString As String, ByRef poErgebnis As cFehler)
        Dim poLoggen As New cLoggen
        Try
            Dim oValue() As Byte = Encoding.UTF8.GetBytes(piString)
            Dim oSha As New SHA256CryptoServiceProvider
            oValue = oSha.ComputeHash(oValue)
            Dim oHash As String = ""
            For Each by As Byte In oValue
                oHash += by.ToString("x2")
            Next
            poHashString = oHash
            poErgebnis.Fehlercode = 0
            poErgebnis.Fehlermeldung = "Der Hash String konnte erfolgreich erzeugt werden."
        Catch ex As Exception
            poLoggen.Loggen("Der Hash String konnte nicht erzeugt werden." & " Fehler: " & ex.Message, Nothing, "Info", Nothing, Nothing, False, 0)
            poHashString = CStr(1)
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = "Der Hash String konnte nicht erzeugt werden." & " Fehler: " & ex.Message
            Exit Sub
        End Try
    End Sub

    Public Sub ErmittleHardwareId2(ByRef poHardwareId As String, ByRef poErgebnis As cFehler)
        Dim poLoggen As New cLoggen
        Dim poMainboardId As String
        Dim poProzessorId As String
        ' One cFehler object is reused for all three steps, and each step overwrites its code and
        ' message, so it only ever reflects the step just run.
        Dim poFehler As New cFehler
        Try
            HoleMainboardId2(poMainboardId, poFehler)
            If Not poFehler.Fehlercode = 0 Then
                ' Assigning through ByRef replaces the caller's cFehler object with the failing
                ' step's object, so the caller sees that step's code and message.
                poErgebnis = poFehler
                poHardwareId = CStr(1)
                Exit Sub
            End If
            HoleProzessorId2(poProzessorId, poFehler)
            If Not poFehler.Fehlercode = 0 Then
                poErgebnis = poFehler
                poHardwareId = CStr(1)
                Exit Sub
            End If
            ' The order mainboard then processor is part of the identifier. For example, "AB" &
            ' "CD" hashes differently from "CD" & "AB".
            GeneriereSHA256Hash2(poMainboardId & poProzessorId, poHardwareId, poFehler)
            If Not poFehler.Fehlercode = 0 Then
                poErgebnis = poFehler
                poHardwareId = CStr(1)
                Exit Sub
            End If
            ' These lines run only after all three steps report Fehlercode 0. They write into the
            ' caller's own cFehler, not the shared one.
            poErgebnis.Fehlercode = 0
            poErgebnis.Fehlermeldung = "Die Hardware-ID konnte erfolgreich ermittelt werden."
        Catch ex As Exception
            poLoggen.Loggen("Die Hardware-ID konnte nicht ermittelt werden. Fehlermeldung: " & ex.Message, Nothing, "Info", Nothing, Nothing, False, 0)
            poErgebnis.Fehlercode = -1
            poErgebnis.Fehlermeldung = "Die Hardware-ID konnte nicht ermittelt werden. Fehlermeldung: " & ex.Message
        End Try
    End Sub

End Class
