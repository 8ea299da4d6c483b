Public Class frmGutachterdaten
    Dim Log As New cLoggen
    Dim MeineAppConfig As New cAppConfig
    ''' <summary>
    ''' MeinFehler is shared by every read and write below, and each check reads the Fehlercode left
    ''' by the call just before it.
    ''' </summary>
    Dim MeinFehler As New cFehler

    ''' <summary>
    ''' Fills the controls key by key from the "MeineEinstellungen" section; a read that leaves a
    ''' nonzero Fehlercode leaves that control unchanged, and the remaining keys are still read.
    ''' </summary>
    Private Sub frmGutachterdaten_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Wert As String = ""
        MeineAppConfig.LiesSchluesselWert_alt("GutachterVorname", Wert, MeinFehler, "MeineEinstellungen")
        If MeinFehler.Fehlercode = 0 Then txtVorname.Text = Wert
        MeineAppConfig.LiesSchluesselWert_alt("GutachterNachname", Wert, MeinFehler, "MeineEinstellungen")
        If MeinFehler.Fehlercode = 0 Then txtNachname.Text = Wert
        MeineAppConfig.LiesSchluesselWert_alt("GutachterTitel", Wert, MeinFehler, "MeineEinstellungen")
        If MeinFehler.Fehlercode = 0 Then txtTitel.Text = Wert
        MeineAppConfig.LiesSchluesselWert_alt("GutachterKuerzel", Wert, MeinFehler, "MeineEinstellungen")
        If MeinFehler.Fehlercode = 0 Then txtKuerzel.Text = Wert

        ' Clearing first leaves the list with exactly the two entries, whatever items the designer
        ' had.
        comGeschlecht.Items.Clear()
        comGeschlecht.Items.Add("männlich")
        comGeschlecht.Items.Add("weiblich")
        MeineAppConfig.LiesSchluesselWert_alt("GutachterGeschlecht", Wert, MeinFehler, "MeineEinstellungen")
        ' Assigning Text selects the item with the same string, so a stored "weiblich" shows as
        ' that entry.
        If MeinFehler.Fehlercode = 0 Then comGeschlecht.Text = Wert

    End Sub

    ''' <summary>
    ''' btnSpeichern has DialogResult OK, so the dialog closes right after this handler, once all
    ''' five keys are written; if a write fails, the dialog stays open. The combo box's Text is
    ''' stored, so typed free text is saved too.
    ''' </summary>
    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        MeineAppConfig.SetzeSchluesselWert_alt("GutachterVorname", txtVorname.Text, MeinFehler, "MeineEinstellungen")
        ' Writes run in order and stop at the first failure; keys written before it stay changed,
        ' and later keys keep their old values.
        If SpeichernFehlgeschlagen() Then Exit Sub
        MeineAppConfig.SetzeSchluesselWert_alt("GutachterNachname", txtNachname.Text, MeinFehler, "MeineEinstellungen")
        If SpeichernFehlgeschlagen() Then Exit Sub
        MeineAppConfig.SetzeSchluesselWert_alt("GutachterTitel", txtTitel.Text, MeinFehler, "MeineEinstellungen")
        If SpeichernFehlgeschlagen() Then Exit Sub
        MeineAppConfig.SetzeSchluesselWert_alt("GutachterKuerzel", txtKuerzel.Text, MeinFehler, "MeineEinstellungen")
        If SpeichernFehlgeschlagen() Then Exit Sub
        MeineAppConfig.SetzeSchluesselWert_alt("GutachterGeschlecht", comGeschlecht.Text, MeinFehler, "MeineEinstellungen")
        ' The result is not needed here because this is the last write; only the side effects on
        ' failure matter.
        SpeichernFehlgeschlagen()
    End Sub

    Private Function SpeichernFehlgeschlagen() As Boolean
        If MeinFehler.Fehlercode = 0 Then Return False
        ' Setting None overrides the OK that the button would otherwise return for this click.
        Me.DialogResult = DialogResult.None
        MessageBox.Show("Die Gutachterdaten konnten nicht vollständig gespeichert werden.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return True
    End Function

    Private Sub btnAbbruch_Click(sender As Object, e As EventArgs) Handles btnAbbruch.Click
        ' No key is written on this path, so the stored values stay as they were when the form
        ' loaded.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
