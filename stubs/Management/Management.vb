' Plain stand-in for System.Management (WMI), which throws NotImplementedException under Mono: only what cHardware calls,
' the SerialNumber of Win32_BaseBoard and Win32_Processor, read from the system.
Imports System.IO
Imports System.Linq

Namespace System.Management

    Public Class SelectQuery
        Public ReadOnly Property ClassName As String

        Public Sub New(className As String)
            Me.ClassName = className
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly Abfrage As SelectQuery

        Public Sub New(query As SelectQuery)
            Abfrage = query
        End Sub

        ''' <summary>One object for the board or the processor, as WMI gives for a single-socket machine.</summary>
        Public Function [Get]() As ManagementObject()
            Dim Seriennummer = If(Abfrage.ClassName.Equals("Win32_BaseBoard", StringComparison.OrdinalIgnoreCase), Mainboard(), Prozessor())
            Return {New ManagementObject(Seriennummer)}
        End Function

        ''' <summary>
        ''' The board's serial from DMI; it is readable only by root, so otherwise the machine id stands for the board.
        ''' </summary>
        Private Shared Function Mainboard() As String
            For Each Datei In {"/sys/class/dmi/id/board_serial", "/etc/machine-id", "/var/lib/dbus/machine-id"}
                Try
                    Dim Wert = File.ReadAllText(Datei).Trim()
                    If Wert <> "" Then Return Wert
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                End Try
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The "Serial" line of /proc/cpuinfo where the processor reports one, otherwise the first processor's
        ''' identification lines (vendor, family, model, stepping; implementer and part on ARM).
        ''' </summary>
        Private Shared Function Prozessor() As String
            Dim Zeilen = File.ReadAllLines("/proc/cpuinfo").Select(Function(z) z.Split({":"c}, 2)).Where(Function(t) t.Length = 2).
                Select(Function(t) New With {.Name = t(0).Trim(), .Wert = t(1).Trim()}).ToList()
            Dim Serial = Zeilen.FirstOrDefault(Function(z) z.Name = "Serial")
            If Serial IsNot Nothing Then Return Serial.Wert
            Dim Merkmale = {"vendor_id", "cpu family", "model", "model name", "stepping", "CPU implementer", "CPU architecture", "CPU variant", "CPU part", "CPU revision"}
            Dim ErsterProzessor = Zeilen.TakeWhile(Function(z) z.Name <> "processor" OrElse z Is Zeilen(0))
            Dim Kennung = String.Join(";", ErsterProzessor.Where(Function(z) Merkmale.Contains(z.Name)).Select(Function(z) z.Wert))
            Return If(Kennung = "", Nothing, Kennung)
        End Function
    End Class

    Public Class ManagementObject
        Private ReadOnly Seriennummer As String

        Friend Sub New(seriennummer As String)
            Me.Seriennummer = seriennummer
        End Sub

        ''' <summary>Only SerialNumber is known; like WMI, a property without value is Nothing.</summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Return If(propertyName.Equals("SerialNumber", StringComparison.OrdinalIgnoreCase), Seriennummer, Nothing)
            End Get
        End Property
    End Class

End Namespace
