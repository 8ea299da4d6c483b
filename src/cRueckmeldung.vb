''' <summary>
''' Collects a reply string as name/value records and looks values up by name. ErstelleRueckmeldung
''' splits the text at ";" and passes each part to AddRueckmeldungsDatensatz, which appends one
''' record. HoleRueckmeldungsWert then searches those records, which keep accumulating across calls
''' on the same instance.
''' </summary>
Public Class cRueckmeldung

    'Fehlercode
    'Fehlermeldung

    Private Structure sRueckmeldungsDatensatz
        Dim Name As String
        Dim Wert As String
    End Structure

    Private Property strRueckmeldungsText As String


    Private Property intRueckmeldungsCode As Integer

    Private Property stcRueckmeldungsDatensatz As sRueckmeldungsDatensatz()

    ''' <summary>
    ''' Expects "Name=Wert". A part without "=", such as the "Fehler;..." replies cLizenz builds, becomes a
    ''' name with an empty value. With "a=b=c" only "b" is stored.
    ''' </summary>
    Public Sub AddRueckmeldungsDatensatz(PiString As String)

        Try

            Dim intAnzahlElemente As Integer = 0

            If IsNothing(stcRueckmeldungsDatensatz) = False Then
                ' The next free index is one past the upper bound, so with no array yet the first
                ' record goes to index 0.
                intAnzahlElemente = UBound(stcRueckmeldungsDatensatz) + 1
            End If

            ReDim Preserve stcRueckmeldungsDatensatz(intAnzahlElemente)

            Dim astrTeilString() As String

            ' The appended "=" guarantees at least two elements, so index 1 exists even for a part
            ' without "=".
            astrTeilString = Split(PiString & "=", "=")

            stcRueckmeldungsDatensatz(intAnzahlElemente).Name = astrTeilString(0)
            stcRueckmeldungsDatensatz(intAnzahlElemente).Wert = astrTeilString(1)

        Catch ex As Exception

            MsgBox("Es ist ein Fehler aufgetreten: " & ex.Message)

        End Try

    End Sub

    Public Function HoleRueckmeldungsWert(PiName As String) As String

        If IsNothing(stcRueckmeldungsDatensatz) Then
            Return Nothing
        End If

        For Each Element As sRueckmeldungsDatensatz In stcRueckmeldungsDatensatz

            ' The first record with a matching name wins, so a duplicate name later in the reply
            ' is never returned.
            If Element.Name = PiName Then
                Return Element.Wert
            End If

        Next

        Return Nothing

    End Function


    Public Sub ErstelleRueckmeldung(PiString As String)

        Dim astrTeilString() As String

        ' Even an empty reply or "a;;b" yields parts, and each one becomes a record, possibly with
        ' an empty name.
        astrTeilString = Split(PiString, ";")

        For Each TeilString As String In astrTeilString

            AddRueckmeldungsDatensatz(TeilString)
        Next

    End Sub

End Class
