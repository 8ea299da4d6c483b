Imports System.IO.Compression

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Entpackt die gebauten Benutzerdaten einmal in einen neuen Ordner und trägt ihn wie der erste Programmstart in die
''' Konfiguration ein. Die Tests beginnen hinter der Lizenzprüfung (DebugModus).
''' </summary>
Public Module Testumgebung

    Private _Ordner As String

    Public Function Ordner() As String
        If _Ordner Is Nothing Then
            Dim Basis = Path.Combine(Path.GetTempPath(), "ZalleVanTest_" & Guid.NewGuid.ToString("N"))
            _Ordner = Path.Combine(Basis, "ZalleVan")
            ZipFile.ExtractToDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ZalleVan_Benutzerdaten.zip"), _Ordner)
            Dim Fehler As New cFehler
            Call New cAppConfig().SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", _Ordner, Fehler)
            Assert.Equal(0, Fehler.Fehlercode)
            Dim Adresse = $"http://127.0.0.1:{Environment.GetEnvironmentVariable("ZALLEVAN_SERVERPORT")}/"
            For Each Schluessel In {"PHPSkriptAdresse=", "LizenzPHPSkriptAdresse=lizenz.php", "LogdateiPHPSkriptAdresse=empfange_logdatei.php", "EmailPHPSkriptAdresse=sende_email.php"}
                Call New cAppConfig().SetzeSchluesselWert(Schluessel.Split("="c)(0), Adresse & Schluessel.Split("="c)(1), Fehler)
            Next
            cProgrammParameter.DebugModus = True
        End If
        Return _Ordner
    End Function

End Module

''' <summary>
''' Schließt jedes Meldungsfenster, das während des Tests aufgeht, mit der gewünschten Antwort und merkt sich seinen Text.
''' </summary>
Public Class Meldungen
    Implements IDisposable

    Private WithEvents Uhr As New Timer With {.Interval = 150, .Enabled = True}
    Public ReadOnly Texte As New List(Of String)
    Public Antwort As DialogResult = DialogResult.OK

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        For Each Fenster In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType.Name = "MessageBoxForm").ToList
            Texte.Add(String.Join(" ", Fenster.Controls.Cast(Of Control).Select(Function(c) c.Text)) & " " &
                      Fenster.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Fenster))
            Fenster.DialogResult = Antwort
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub
End Class
