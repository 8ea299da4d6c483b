' Reads bookmark definitions and bookmark content rows from the database through the Entity
' Framework context and logs each outcome with cLoggen. holeAlleWordTextmarken turns every content
' row that has a file path into a cWordDokument located in the source folder from
' cProgrammParameter. Both methods return Nothing when their table is empty.
Option Explicit On
Option Strict On

Imports Microsoft.EntityFrameworkCore
Imports System.Data.SqlClient
Imports Microsoft.Identity.Client
Imports Microsoft.Office.Interop

Public Class cTextmarke

    Public Function holeAlleTextmarken() As List(Of Models.Textmarke)

        Dim MeinLog As New cLoggen
        Using db As New Models.ZalleVanProgrammContext

            Dim Textmarken = db.Textmarkes.OrderBy(Function(tm) tm.TextmarkeId).ToList
            ' An empty table yields Nothing rather than an empty list, so callers must test for
            ' Nothing.
            If Textmarken.Count > 0 Then
                MeinLog.Loggen("Die Textmarken konnten ermittelt werden.", Nothing, "Info")
                Return Textmarken
            Else
                MeinLog.Loggen("Die Textmarken konnten NICHT ermittelt werden.", Nothing, "Fehler")
                Return Nothing
            End If
        End Using

    End Function

    Public Function holeAlleWordTextmarken() As List(Of cWordDokument)

        Dim MeinLog As New cLoggen
        Dim MeinProgrammParameter As New cProgrammParameter
        Using db As New Models.ZalleVanProgrammContext
            Dim results As New List(Of cWordDokument)

            'Alle WordTextmarken holen
            Dim WordTextmarken = db.Textmarkeinhalts.Include(Function(tmi) tmi.Textmarke).ToList
            If WordTextmarken.Count = 0 Then
                MeinLog.Loggen("Die Textmarkeninhalte konnten NICHT aus der Datenbank ermittelt werden.", Nothing, "Fehler")
                Return Nothing
            End If

            MeinLog.Loggen("Die Textmarkeninhalte konnten aus der Datenbank ermittelt werden.", Nothing, "Info")

            For Each TM As Models.Textmarkeinhalt In WordTextmarken
                ' Rows without a file path are skipped; in Visual Basic a Nothing string also
                ' compares equal to "", so null paths are skipped too.
                If TM.TextmarkeinhaltDateipfad <> "" Then
                    Dim MeinWordDokument As New cWordDokument
                    MeinWordDokument.Dateiname = TM.TextmarkeinhaltDateipfad
                    MeinWordDokument.Pfad = MeinProgrammParameter.PfadQuellen
                    ' This is plain concatenation, so PfadQuellen must end with a separator, e.g.
                    ' "C:\Quellen\" & "a.docx" gives "C:\Quellen\a.docx".
                    MeinWordDokument.PfadDateiname = MeinWordDokument.Pfad & MeinWordDokument.Dateiname
                    ' Relies on the Include above to load the related Textmarke for its name.
                    MeinWordDokument.Bezeichnung = "Dokument für Textmarke " & TM.Textmarke.TextmarkeName
                    MeinWordDokument.Kategorie = "Quelle"
                    results.Add(MeinWordDokument)
                End If
            Next

            ' May be an empty list when every row lacks a path, unlike the Nothing returned for an
            ' empty table.
            Return results

        End Using

    End Function


End Class
