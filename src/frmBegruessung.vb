Imports System.Reflection
Imports ValdaRex_statisch.Models

''' <summary>
''' Shows one button per Gutachtenart and opens the form that belongs to it as a child window of
''' mdiHaupt.
''' </summary>
Public Class frmBegruessung


    Private Sub frmBegruessung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim VorlagenHandling = New cVorlage
        Dim gas = VorlagenHandling.LiesGutachtenarten(0)

        ErstelleButtons(gas)

    End Sub

    Private Sub ErstelleButtons(PiGutachtenArten As List(Of Gutachtenart))

        Dim i = 0
        If PiGutachtenArten Is Nothing Then Exit Sub
        For Each GAL As Gutachtenart In PiGutachtenArten

            'die Buttons erzeugen
            Dim neueSchaltflaeche As New Button()
            ' Button in das Formular einfügen.
            Me.Controls.Add(neueSchaltflaeche)
            ' Position festlegen.
            neueSchaltflaeche.Left = lblBitteWaehlen.Left
            ' Buttons are stacked 50 pixels apart starting at 100, and with a height of 40 this
            ' leaves a 10-pixel gap. For example, the third button (i = 2) sits at 200.
            neueSchaltflaeche.Top = 100 + (i * 50)
            ' Breite und Höhe setzen.
            neueSchaltflaeche.Width = lblBitteWaehlen.Width * 2
            neueSchaltflaeche.Height = 40
            ' Einen Text anzeigen.
            neueSchaltflaeche.Text = GAL.GutachtenartBezeichnung
            ' Name zuweisen.
            neueSchaltflaeche.Name = "btnOeffne_" & GAL.GutachtenartFormname
            ' Ein Ereignis anmelden.
            AddHandler neueSchaltflaeche.Click, AddressOf HandleDynamicButton
            i += 1
        Next

    End Sub

    Private Sub HandleDynamicButton(sender As Object, e As EventArgs)
        ' Zu öffnendes Formular festlegen
        Dim neueSchaltflaeche As Button = CType(sender, Button)
        Dim fomname = Replace(neueSchaltflaeche.Name, "btnOeffne_", "")

        ' The form is found by its simple type name among the public types of the entry assembly,
        ' and the first match wins. If no type matches, NeuesFormular is Nothing and
        ' CreateInstance throws.
        Dim NeuesFormular As Type = Assembly.GetEntryAssembly().GetExportedTypes().FirstOrDefault(Function(t) t.Name = fomname)
        ' If the type is not a Form, TryCast yields Nothing and the following line throws.
        Dim thisform = TryCast(Activator.CreateInstance(NeuesFormular), Form)
        thisform.MdiParent = mdiHaupt
        thisform.Dock = DockStyle.Fill
        thisform.Show()
        mdiHaupt.GutachtenSpeichernToolStripMenuItem.Enabled = True

    End Sub

End Class
