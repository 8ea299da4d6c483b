Imports System.Reflection
Imports ValdaRex_statisch

Public Class StartTests

    ''' <summary>
    ''' Each test instance calls Testumgebung.Ordner first. The first call extracts the user data,
    ''' writes the data location and the local script addresses into the configuration, and sets
    ''' DebugModus. Later calls only return the cached folder.
    ''' </summary>
    Public Sub New()
        Testumgebung.Ordner()
    End Sub

    <Fact>
    Public Sub Erster_Start_mit_Nein_nennt_den_wahren_Grund()
        Dim Konfig As New cAppConfig, Fehler As New cFehler, Ergebnis As Boolean = True
        ' Setting the data location to the value "initial" makes starteVorpruefungen behave like a
        ' first program start. The Finally block writes the test folder back so that the tests
        ' after this one still find their data.
        Konfig.SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", "initial", Fehler)
        Try
            ' The message watcher answers No to every dialog of the first start. The pre-checks
            ' must then end with Ergebnis False and error code -3, not with some other failure.
            Using Meldung As New Meldungen With {.Antwort = DialogResult.No}
                Call New cVorpruefungen().starteVorpruefungen(Ergebnis, Fehler)
            End Using
        Finally
            Konfig.SetzeSchluesselWert("AblageortBenutzerspezifischeDaten", Testumgebung.Ordner(), New cFehler)
        End Try
        Assert.False(Ergebnis)
        Assert.Equal(-3, Fehler.Fehlercode)
    End Sub

    <Fact>
    Public Sub Start_hinter_der_Lizenzpruefung_oeffnet_das_Hauptfenster()
        Dim Anwendung As New My.MyApplication
        Using Meldung As New Meldungen
            ' MyApplication_Startup is private, so it is called through reflection with an empty
            ' command line, just as the framework would call it. DoEvents then lets the timer of
            ' Meldungen fire, so any dialog that opened would be recorded.
            Anwendung.GetType.GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(Anwendung, {Anwendung, New ApplicationServices.StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({}))})
            Application.DoEvents()
            Assert.Empty(Meldung.Texte)
        End Using
        ' Because DebugModus skips the licence check, startup goes straight to the main window.
        ' The main window must be visible, list 4 report types, show both versions in its title
        ' and host exactly one welcome child window with 4 btnOeffne_ buttons.
        Dim Haupt = My.MyProject.Forms.mdiHaupt
        Assert.True(Haupt.Visible)
        Assert.Equal(4, Haupt.comGutachtenart.Items.Count)
        Assert.Contains("Programmversion=", Haupt.Text)
        Assert.Contains("Dokumentenversion=1", Haupt.Text)
        Dim Begruessung = Haupt.MdiChildren.OfType(Of frmBegruessung).Single
        Assert.Equal(4, Begruessung.Controls.OfType(Of Button).Count(Function(b) b.Name.StartsWith("btnOeffne_")))
        Haupt.Hide()
    End Sub

End Class
