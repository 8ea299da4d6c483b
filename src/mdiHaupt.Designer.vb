<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiHaupt
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiHaupt))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NeuesGutachtenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GutachtenÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GutachtenSpeichernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZalleVanBeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBegutachtendeStellenBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDiagnosenBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGutachtenveranlasserBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.VorlagenBearbeitenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KonfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdnerÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BegutachtendeStellenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiagnosenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GespeicherteDialogeingabenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExporteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GutachtenvorlagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuellenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TextmarkenMusterdokumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextmarkenAufKonsistenzPrüfenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InkonsistenzpruefungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProgrammeinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AufUpdatesPrüfenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HandbuchÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogFensterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.comGutachtenart = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnWord = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.lblStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 739)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 17, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.OptionenToolStripMenuItem, Me.KonfigurationToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NeuesGutachtenToolStripMenuItem, Me.GutachtenÖffnenToolStripMenuItem, Me.GutachtenSpeichernToolStripMenuItem, Me.ToolStripSeparator1, Me.ZalleVanBeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'NeuesGutachtenToolStripMenuItem
        '
        Me.NeuesGutachtenToolStripMenuItem.Name = "NeuesGutachtenToolStripMenuItem"
        Me.NeuesGutachtenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NeuesGutachtenToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.NeuesGutachtenToolStripMenuItem.Text = "Neues Gutachten"
        '
        'GutachtenÖffnenToolStripMenuItem
        '
        Me.GutachtenÖffnenToolStripMenuItem.Name = "GutachtenÖffnenToolStripMenuItem"
        Me.GutachtenÖffnenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.GutachtenÖffnenToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.GutachtenÖffnenToolStripMenuItem.Text = "Dialogeingaben laden"
        '
        'GutachtenSpeichernToolStripMenuItem
        '
        Me.GutachtenSpeichernToolStripMenuItem.Enabled = False
        Me.GutachtenSpeichernToolStripMenuItem.Name = "GutachtenSpeichernToolStripMenuItem"
        Me.GutachtenSpeichernToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.GutachtenSpeichernToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.GutachtenSpeichernToolStripMenuItem.Text = "Dialogeingaben speichern"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(248, 6)
        '
        'ZalleVanBeendenToolStripMenuItem
        '
        Me.ZalleVanBeendenToolStripMenuItem.Name = "ZalleVanBeendenToolStripMenuItem"
        Me.ZalleVanBeendenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ZalleVanBeendenToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.ZalleVanBeendenToolStripMenuItem.Text = "ZalleVan beenden"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.mnuBegutachtendeStellenBearbeiten, Me.mnuDiagnosenBearbeiten, Me.mnuGutachtenveranlasserBearbeiten, Me.VorlagenBearbeitenToolStripMenuItem})
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(69, 20)
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(289, 6)
        '
        'mnuBegutachtendeStellenBearbeiten
        '
        Me.mnuBegutachtendeStellenBearbeiten.Name = "mnuBegutachtendeStellenBearbeiten"
        Me.mnuBegutachtendeStellenBearbeiten.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuBegutachtendeStellenBearbeiten.Size = New System.Drawing.Size(292, 22)
        Me.mnuBegutachtendeStellenBearbeiten.Text = "Begutachtende Stellen bearbeiten"
        '
        'mnuDiagnosenBearbeiten
        '
        Me.mnuDiagnosenBearbeiten.Name = "mnuDiagnosenBearbeiten"
        Me.mnuDiagnosenBearbeiten.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuDiagnosenBearbeiten.Size = New System.Drawing.Size(292, 22)
        Me.mnuDiagnosenBearbeiten.Text = "Diagnosen bearbeiten"
        '
        'mnuGutachtenveranlasserBearbeiten
        '
        Me.mnuGutachtenveranlasserBearbeiten.Name = "mnuGutachtenveranlasserBearbeiten"
        Me.mnuGutachtenveranlasserBearbeiten.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuGutachtenveranlasserBearbeiten.Size = New System.Drawing.Size(292, 22)
        Me.mnuGutachtenveranlasserBearbeiten.Text = "Gutachtenveranlasser bearbeiten"
        '
        'VorlagenBearbeitenToolStripMenuItem
        '
        Me.VorlagenBearbeitenToolStripMenuItem.Name = "VorlagenBearbeitenToolStripMenuItem"
        Me.VorlagenBearbeitenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.VorlagenBearbeitenToolStripMenuItem.Size = New System.Drawing.Size(292, 22)
        Me.VorlagenBearbeitenToolStripMenuItem.Text = "Vorlagen bearbeiten"
        '
        'KonfigurationToolStripMenuItem
        '
        Me.KonfigurationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OrdnerÖffnenToolStripMenuItem, Me.ToolStripSeparator5, Me.TextmarkenMusterdokumentToolStripMenuItem, Me.TextmarkenAufKonsistenzPrüfenToolStripMenuItem, Me.InkonsistenzpruefungToolStripMenuItem, Me.ToolStripSeparator6, Me.ProgrammeinstellungenToolStripMenuItem, Me.ToolStripSeparator7, Me.AufUpdatesPrüfenToolStripMenuItem})
        Me.KonfigurationToolStripMenuItem.Name = "KonfigurationToolStripMenuItem"
        Me.KonfigurationToolStripMenuItem.Size = New System.Drawing.Size(92, 20)
        Me.KonfigurationToolStripMenuItem.Text = "Konfiguration"
        '
        'OrdnerÖffnenToolStripMenuItem
        '
        Me.OrdnerÖffnenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BegutachtendeStellenToolStripMenuItem, Me.DiagnosenToolStripMenuItem, Me.GespeicherteDialogeingabenToolStripMenuItem, Me.ExporteToolStripMenuItem, Me.GutachtenvorlagenToolStripMenuItem, Me.QuellenToolStripMenuItem})
        Me.OrdnerÖffnenToolStripMenuItem.Name = "OrdnerÖffnenToolStripMenuItem"
        Me.OrdnerÖffnenToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.OrdnerÖffnenToolStripMenuItem.Text = "Ordner öffnen"
        '
        'BegutachtendeStellenToolStripMenuItem
        '
        Me.BegutachtendeStellenToolStripMenuItem.Name = "BegutachtendeStellenToolStripMenuItem"
        Me.BegutachtendeStellenToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.BegutachtendeStellenToolStripMenuItem.Text = "Begutachtende Stellen"
        '
        'DiagnosenToolStripMenuItem
        '
        Me.DiagnosenToolStripMenuItem.Name = "DiagnosenToolStripMenuItem"
        Me.DiagnosenToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.DiagnosenToolStripMenuItem.Text = "Diagnosen"
        '
        'GespeicherteDialogeingabenToolStripMenuItem
        '
        Me.GespeicherteDialogeingabenToolStripMenuItem.Name = "GespeicherteDialogeingabenToolStripMenuItem"
        Me.GespeicherteDialogeingabenToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.GespeicherteDialogeingabenToolStripMenuItem.Text = "Gespeicherte Dialogeingaben"
        '
        'ExporteToolStripMenuItem
        '
        Me.ExporteToolStripMenuItem.Name = "ExporteToolStripMenuItem"
        Me.ExporteToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.ExporteToolStripMenuItem.Text = "Gespeicherte Rohgutachten"
        '
        'GutachtenvorlagenToolStripMenuItem
        '
        Me.GutachtenvorlagenToolStripMenuItem.Name = "GutachtenvorlagenToolStripMenuItem"
        Me.GutachtenvorlagenToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.GutachtenvorlagenToolStripMenuItem.Text = "Gutachtenvorlagen"
        '
        'QuellenToolStripMenuItem
        '
        Me.QuellenToolStripMenuItem.Name = "QuellenToolStripMenuItem"
        Me.QuellenToolStripMenuItem.Size = New System.Drawing.Size(228, 22)
        Me.QuellenToolStripMenuItem.Text = "Quellen"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(300, 6)
        '
        'TextmarkenMusterdokumentToolStripMenuItem
        '
        Me.TextmarkenMusterdokumentToolStripMenuItem.Name = "TextmarkenMusterdokumentToolStripMenuItem"
        Me.TextmarkenMusterdokumentToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.TextmarkenMusterdokumentToolStripMenuItem.Text = "Textmarken Musterdokument"
        '
        'TextmarkenAufKonsistenzPrüfenToolStripMenuItem
        '
        Me.TextmarkenAufKonsistenzPrüfenToolStripMenuItem.Name = "TextmarkenAufKonsistenzPrüfenToolStripMenuItem"
        Me.TextmarkenAufKonsistenzPrüfenToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.TextmarkenAufKonsistenzPrüfenToolStripMenuItem.Text = "Vorlagen auf Textmarken-Konsistenz prüfen"
        '
        'InkonsistenzpruefungToolStripMenuItem
        '
        Me.InkonsistenzpruefungToolStripMenuItem.Name = "InkonsistenzpruefungToolStripMenuItem"
        Me.InkonsistenzpruefungToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.InkonsistenzpruefungToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.InkonsistenzpruefungToolStripMenuItem.Text = "Dateien-Inkonsistenzprüfung"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(300, 6)
        '
        'ProgrammeinstellungenToolStripMenuItem
        '
        Me.ProgrammeinstellungenToolStripMenuItem.Name = "ProgrammeinstellungenToolStripMenuItem"
        Me.ProgrammeinstellungenToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.ProgrammeinstellungenToolStripMenuItem.Text = "Programmeinstellungen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(300, 6)
        '
        'AufUpdatesPrüfenToolStripMenuItem
        '
        Me.AufUpdatesPrüfenToolStripMenuItem.Name = "AufUpdatesPrüfenToolStripMenuItem"
        Me.AufUpdatesPrüfenToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.AufUpdatesPrüfenToolStripMenuItem.Text = "Auf Updates prüfen"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HandbuchÖffnenToolStripMenuItem, Me.LogFensterToolStripMenuItem, Me.ToolStripSeparator4, Me.InfoToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'HandbuchÖffnenToolStripMenuItem
        '
        Me.HandbuchÖffnenToolStripMenuItem.Name = "HandbuchÖffnenToolStripMenuItem"
        Me.HandbuchÖffnenToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.HandbuchÖffnenToolStripMenuItem.Text = "Handbuch öffnen"
        '
        'LogFensterToolStripMenuItem
        '
        Me.LogFensterToolStripMenuItem.Name = "LogFensterToolStripMenuItem"
        Me.LogFensterToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.LogFensterToolStripMenuItem.Text = "Log-Fenster öffnen"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(172, 6)
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'ToolStrip
        '
        Me.ToolStrip.AllowMerge = False
        Me.ToolStrip.AutoSize = False
        Me.ToolStrip.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.comGutachtenart, Me.ToolStripSeparator3, Me.btnWord})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(984, 30)
        Me.ToolStrip.TabIndex = 2
        Me.ToolStrip.Text = "ToolStrip"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(128, 27)
        Me.ToolStripLabel1.Text = "Gutachtenart wechseln"
        '
        'comGutachtenart
        '
        Me.comGutachtenart.AutoSize = False
        Me.comGutachtenart.Name = "comGutachtenart"
        Me.comGutachtenart.Size = New System.Drawing.Size(200, 23)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(20, 40)
        '
        'btnWord
        '
        Me.btnWord.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnWord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnWord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWord.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.btnWord.Name = "btnWord"
        Me.btnWord.Size = New System.Drawing.Size(132, 24)
        Me.btnWord.Text = "Nach Word übertragen"
        Me.btnWord.Visible = False
        '
        'mdiHaupt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 761)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "mdiHaupt"
        Me.Text = "ZalleVan - Hauptfenster"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GutachtenÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GutachtenSpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZalleVanBeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBegutachtendeStellenBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDiagnosenBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGutachtenveranlasserBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VorlagenBearbeitenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HandbuchÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents comGutachtenart As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnWord As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LogFensterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents KonfigurationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OrdnerÖffnenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExporteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuellenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BegutachtendeStellenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DiagnosenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GutachtenvorlagenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents TextmarkenMusterdokumentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TextmarkenAufKonsistenzPrüfenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NeuesGutachtenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ProgrammeinstellungenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents AufUpdatesPrüfenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GespeicherteDialogeingabenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents InkonsistenzpruefungToolStripMenuItem As ToolStripMenuItem
End Class
