Imports ValdaRex_statisch

Public Class ZalleVanTests

    Public Sub New()
        ' This applies the shared setup, with data folder, configuration and DebugModus, before
        ' each test.
        Testumgebung.Ordner()
    End Sub

    <Fact>
    Public Sub Programmparameter_wird_aus_der_Programmdatenbank_gelesen()
        Dim Parameter As New cProgrammParameter
        ' Both values come from the program database in the extracted user data.
        Assert.Equal("Ja", Parameter.Ja)
        Assert.False(Parameter.WordSichtbar)
    End Sub

    <Fact>
    Public Sub Formularfelder_fuellen_die_Combobox_des_Gutachtenformulars()
        Using Meldung As New Meldungen, Formular As New frmParagraph11
            ' The form fields are filled from the database. The Anrede box must offer exactly Frau
            ' and Herr, and no message may appear.
            Call New cTools().FormularfelderEinlesenUndSetzenAusDB(Formular, "")
            Assert.Equal({"Frau", "Herr"}, Formular.comAnrede.Items.Cast(Of Object).Select(Function(i) Formular.comAnrede.GetItemText(i)).ToArray)
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Uebertragung_nach_Word_ersetzt_die_Textmarken_der_Vorlage()
        Dim Parameter As New cProgrammParameter
        Using Meldung As New Meldungen, Formular As New frmParagraph11
            Dim Tools As New cTools
            Tools.FormularfelderEinlesenUndSetzenAusDB(Formular, "")
            Formular.txtVorname.Text = "Erika"
            Formular.txtNachname.Text = "Muster"
            ' Each edited box goes through this call before the transfer, which takes the values
            ' to put into the template from it.
            Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Formular.txtVorname)
            Tools.AktualisiereAktuellerDialogInhaltUndAktuelleTextmarke(Formular.txtNachname)

            Dim Vorlage = Path.Combine(Testumgebung.Ordner(), "Temp", "Vorlage.docx")
            ' The template is plain text. The result is also read as text, so the replacement can
            ' be checked directly: #gutachter_DerDie# must become "Der" even though the test never
            ' sets it.
            File.WriteAllText(Vorlage, "Name: #vorname# #nachname#, #gutachter_DerDie# Gutachter")
            Call New cWord().StarteUebertragungNachWord(Vorlage, Formular)

            ' The result is saved under PfadGespeicherteRohgutachten, with a name ending in
            ' _Muster_Erika.docx. Single requires exactly one such file.
            Dim Gutachten = Directory.GetFiles(Parameter.PfadGespeicherteRohgutachten, "*_Muster_Erika.docx").Single
            Assert.Equal("Name: Erika Muster, Der Gutachter", File.ReadAllText(Gutachten))
            Assert.Empty(Meldung.Texte)
        End Using
    End Sub

End Class
