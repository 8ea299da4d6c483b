<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHauptfenster
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHauptfenster))
        Me.btnWordUebertragungStarten = New Button()
        Me.tooltip = New ToolTip(Me.components)
        Me.tt_tooltip = New ToolTip(Me.components)
        Me.btnKlasseEinlesen = New Button()
        Me.btn_speichern = New Button()
        Me.btn_laden = New Button()
        Me.Label1 = New Label()
        Me.comVorlage = New ComboBox()
        Me.MenuStrip1 = New MenuStrip()
        Me.DateiToolStripMenuItem = New ToolStripMenuItem()
        Me.GutachtenÖffnenToolStripMenuItem = New ToolStripMenuItem()
        Me.GutachtenSpeichernToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.ZalleVanBeendenToolStripMenuItem = New ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New ToolStripMenuItem()
        Me.GutachtenAdministrationToolStripMenuItem = New ToolStripMenuItem()
        Me.ProgrammkonfigurationBearbeitenToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.mnuBegutachtendeStellenBearbeiten = New ToolStripMenuItem()
        Me.mnuDiagnosenBearbeiten = New ToolStripMenuItem()
        Me.mnuGutachtenveranlasserBearbeiten = New ToolStripMenuItem()
        Me.VorlagenBearbeitenToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.InkonsistenzpruefungToolStripMenuItem = New ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New ToolStripMenuItem()
        Me.HilfeÖffnenToolStripMenuItem = New ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New ToolStripMenuItem()
        Me.btnZallevanBeenden = New Button()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnWordUebertragungStarten
        '
        Me.btnWordUebertragungStarten.Location = New Point(1032, 61)
        Me.btnWordUebertragungStarten.Name = "btnWordUebertragungStarten"
        Me.btnWordUebertragungStarten.Size = New Size(166, 68)
        Me.btnWordUebertragungStarten.TabIndex = 3
        Me.btnWordUebertragungStarten.Text = "Daten nach Word übertragen"
        Me.btnWordUebertragungStarten.UseVisualStyleBackColor = True
        '
        'btnKlasseEinlesen
        '
        Me.btnKlasseEinlesen.Location = New Point(1041, 448)
        Me.btnKlasseEinlesen.Name = "btnKlasseEinlesen"
        Me.btnKlasseEinlesen.Size = New Size(149, 45)
        Me.btnKlasseEinlesen.TabIndex = 4
        Me.btnKlasseEinlesen.Text = "Klasse einlesen"
        Me.btnKlasseEinlesen.UseVisualStyleBackColor = True
        Me.btnKlasseEinlesen.Visible = False
        '
        'btn_speichern
        '
        Me.btn_speichern.Location = New Point(1041, 510)
        Me.btn_speichern.Name = "btn_speichern"
        Me.btn_speichern.Size = New Size(166, 44)
        Me.btn_speichern.TabIndex = 5
        Me.btn_speichern.Text = "Speichern"
        Me.btn_speichern.UseVisualStyleBackColor = True
        Me.btn_speichern.Visible = False
        '
        'btn_laden
        '
        Me.btn_laden.Location = New Point(1041, 560)
        Me.btn_laden.Name = "btn_laden"
        Me.btn_laden.Size = New Size(166, 44)
        Me.btn_laden.TabIndex = 6
        Me.btn_laden.Text = "Laden"
        Me.btn_laden.UseVisualStyleBackColor = True
        Me.btn_laden.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(16, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(76, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Gutachtenart"
        '
        'comVorlage
        '
        Me.comVorlage.BackColor = SystemColors.Window
        Me.comVorlage.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comVorlage.FormattingEnabled = True
        Me.comVorlage.Location = New Point(193, 32)
        Me.comVorlage.Name = "comVorlage"
        Me.comVorlage.Size = New Size(182, 23)
        Me.comVorlage.Sorted = True
        Me.comVorlage.TabIndex = 2
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.DateiToolStripMenuItem, Me.OptionenToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New Size(1236, 24)
        Me.MenuStrip1.TabIndex = 7
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.GutachtenÖffnenToolStripMenuItem, Me.GutachtenSpeichernToolStripMenuItem, Me.ToolStripSeparator1, Me.ZalleVanBeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'GutachtenÖffnenToolStripMenuItem
        '
        Me.GutachtenÖffnenToolStripMenuItem.Enabled = False
        Me.GutachtenÖffnenToolStripMenuItem.Name = "GutachtenÖffnenToolStripMenuItem"
        Me.GutachtenÖffnenToolStripMenuItem.Size = New Size(183, 22)
        Me.GutachtenÖffnenToolStripMenuItem.Text = "Gutachten öffnen"
        '
        'GutachtenSpeichernToolStripMenuItem
        '
        Me.GutachtenSpeichernToolStripMenuItem.Enabled = False
        Me.GutachtenSpeichernToolStripMenuItem.Name = "GutachtenSpeichernToolStripMenuItem"
        Me.GutachtenSpeichernToolStripMenuItem.Size = New Size(183, 22)
        Me.GutachtenSpeichernToolStripMenuItem.Text = "Gutachten speichern"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New Size(180, 6)
        '
        'ZalleVanBeendenToolStripMenuItem
        '
        Me.ZalleVanBeendenToolStripMenuItem.Name = "ZalleVanBeendenToolStripMenuItem"
        Me.ZalleVanBeendenToolStripMenuItem.Size = New Size(183, 22)
        Me.ZalleVanBeendenToolStripMenuItem.Text = "ZalleVan beenden"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.GutachtenAdministrationToolStripMenuItem, Me.ProgrammkonfigurationBearbeitenToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuBegutachtendeStellenBearbeiten, Me.mnuDiagnosenBearbeiten, Me.mnuGutachtenveranlasserBearbeiten, Me.VorlagenBearbeitenToolStripMenuItem, Me.ToolStripSeparator3, Me.InkonsistenzpruefungToolStripMenuItem})
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New Size(69, 20)
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'GutachtenAdministrationToolStripMenuItem
        '
        Me.GutachtenAdministrationToolStripMenuItem.Enabled = False
        Me.GutachtenAdministrationToolStripMenuItem.Name = "GutachtenAdministrationToolStripMenuItem"
        Me.GutachtenAdministrationToolStripMenuItem.Size = New Size(262, 22)
        Me.GutachtenAdministrationToolStripMenuItem.Text = "Gutachteneinstellungen bearbeiten"
        '
        'ProgrammkonfigurationBearbeitenToolStripMenuItem
        '
        Me.ProgrammkonfigurationBearbeitenToolStripMenuItem.Enabled = False
        Me.ProgrammkonfigurationBearbeitenToolStripMenuItem.Name = "ProgrammkonfigurationBearbeitenToolStripMenuItem"
        Me.ProgrammkonfigurationBearbeitenToolStripMenuItem.Size = New Size(262, 22)
        Me.ProgrammkonfigurationBearbeitenToolStripMenuItem.Text = "Programmkonfiguration bearbeiten"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New Size(259, 6)
        '
        'mnuBegutachtendeStellenBearbeiten
        '
        Me.mnuBegutachtendeStellenBearbeiten.Name = "mnuBegutachtendeStellenBearbeiten"
        Me.mnuBegutachtendeStellenBearbeiten.Size = New Size(262, 22)
        Me.mnuBegutachtendeStellenBearbeiten.Text = "Begutachtende Stellen bearbeiten"
        '
        'mnuDiagnosenBearbeiten
        '
        Me.mnuDiagnosenBearbeiten.Name = "mnuDiagnosenBearbeiten"
        Me.mnuDiagnosenBearbeiten.Size = New Size(262, 22)
        Me.mnuDiagnosenBearbeiten.Text = "Diagnosen bearbeiten"
        '
        'mnuGutachtenveranlasserBearbeiten
        '
        Me.mnuGutachtenveranlasserBearbeiten.Name = "mnuGutachtenveranlasserBearbeiten"
        Me.mnuGutachtenveranlasserBearbeiten.Size = New Size(262, 22)
        Me.mnuGutachtenveranlasserBearbeiten.Text = "Gutachtenveranlasser bearbeiten"
        '
        'VorlagenBearbeitenToolStripMenuItem
        '
        Me.VorlagenBearbeitenToolStripMenuItem.Name = "VorlagenBearbeitenToolStripMenuItem"
        Me.VorlagenBearbeitenToolStripMenuItem.Size = New Size(262, 22)
        Me.VorlagenBearbeitenToolStripMenuItem.Text = "Vorlagen bearbeiten"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New Size(259, 6)
        '
        'InkonsistenzpruefungToolStripMenuItem
        '
        Me.InkonsistenzpruefungToolStripMenuItem.Name = "InkonsistenzpruefungToolStripMenuItem"
        Me.InkonsistenzpruefungToolStripMenuItem.Size = New Size(262, 22)
        Me.InkonsistenzpruefungToolStripMenuItem.Text = "Inkonsistenzprüfung"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New ToolStripItem() {Me.HilfeÖffnenToolStripMenuItem, Me.InfoToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'HilfeÖffnenToolStripMenuItem
        '
        Me.HilfeÖffnenToolStripMenuItem.Enabled = False
        Me.HilfeÖffnenToolStripMenuItem.Name = "HilfeÖffnenToolStripMenuItem"
        Me.HilfeÖffnenToolStripMenuItem.Size = New Size(137, 22)
        Me.HilfeÖffnenToolStripMenuItem.Text = "Hilfe öffnen"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New Size(137, 22)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'btnZallevanBeenden
        '
        Me.btnZallevanBeenden.Location = New Point(1041, 621)
        Me.btnZallevanBeenden.Name = "btnZallevanBeenden"
        Me.btnZallevanBeenden.Size = New Size(166, 41)
        Me.btnZallevanBeenden.TabIndex = 8
        Me.btnZallevanBeenden.Text = "ZalleVan beenden"
        Me.btnZallevanBeenden.UseVisualStyleBackColor = True
        '
        'frmHauptfenster
        '
        Me.AutoScaleDimensions = New SizeF(7.0F, 15.0F)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1236, 673)
        Me.Controls.Add(Me.btnZallevanBeenden)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btn_laden)
        Me.Controls.Add(Me.btn_speichern)
        Me.Controls.Add(Me.btnKlasseEinlesen)
        Me.Controls.Add(Me.btnWordUebertragungStarten)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.comVorlage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmHauptfenster"
        Me.Text = "ValdaRex"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tooltip As ToolTip
    Friend WithEvents btnWordUebertragungStarten As Button
    Friend WithEvents tt_tooltip As ToolTip
    Friend WithEvents btnKlasseEinlesen As Button
    Friend WithEvents btn_speichern As Button
    Friend WithEvents btn_laden As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents comVorlage As ComboBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents DateiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GutachtenÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GutachtenSpeichernToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ZalleVanBeendenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GutachtenAdministrationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProgrammkonfigurationBearbeitenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HilfeÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuBegutachtendeStellenBearbeiten As ToolStripMenuItem
    Friend WithEvents mnuDiagnosenBearbeiten As ToolStripMenuItem
    Friend WithEvents mnuGutachtenveranlasserBearbeiten As ToolStripMenuItem
    Friend WithEvents VorlagenBearbeitenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents InkonsistenzpruefungToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnZallevanBeenden As Button
End Class
