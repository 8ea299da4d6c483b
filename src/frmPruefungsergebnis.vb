' Loads the stored check results flagged as conspicuous into a grid and passes that grid to
' cPruefungen for export.
Imports Microsoft.EntityFrameworkCore
Imports ValdaRex_statisch.Models

Public Class frmPruefungsergebnis
    Private Sub frmPruefungsergebnis_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Using ctxProgramm As New ZalleVanProgrammContext
            ' Keeps only rows whose flag equals 1, sorts them by id and projects each to two
            ' properties, which become the grid's columns.
            Dim lstPruefungsergebnisse = ctxProgramm.Pruefungsergebnis.
                Where(Function(p) p.PruefungsergebnisIstauffaellig = 1).
                    OrderBy(Function(p) p.PruefungsergebnisId).
                    Select(Function(p) New With {.Pruefungsname = p.PruefungsergebnisPruefungsname, .Meldungstext = p.PruefungsergebnisMeldungstext})


            ' ToList runs the query while the context is still open, before Using disposes it.
            dgvPruefungsergebnisse.DataSource = lstPruefungsergebnisse.ToList
            dgvPruefungsergebnisse.AutoResizeColumns()
        End Using
    End Sub

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        Me.Close()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim clsPruefung As New cPruefungen

        clsPruefung.PruefungsergebnisseExportieren(dgvPruefungsergebnisse)
    End Sub
End Class
