''' <summary>
''' Opens the database context and shows the number of Formularfeld rows in a message box.
''' </summary>
Public Class cTest

    Public Sub TestDatenbankVerbindung()
        Using db As New Models.ZalleVanProgrammContext
            Dim c = db.Formularfelds
            MsgBox(c.Count)
        End Using
    End Sub
End Class
