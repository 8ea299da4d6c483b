<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGutachtenveranlasser
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGutachtenveranlasser))
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.grpAuswahl = New System.Windows.Forms.GroupBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.comGutachtenveranlasser = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNeu = New System.Windows.Forms.Button()
        Me.btnBearbeiten = New System.Windows.Forms.Button()
        Me.btnLoeschen = New System.Windows.Forms.Button()
        Me.grpDetails = New System.Windows.Forms.GroupBox()
        Me.tabcFragestellung = New System.Windows.Forms.TabControl()
        Me.lblAnzahlZeichenParagraph11 = New System.Windows.Forms.Label()
        Me.lblAbteilung = New System.Windows.Forms.Label()
        Me.txtAbteilung = New System.Windows.Forms.TextBox()
        Me.txtLandkreis = New System.Windows.Forms.TextBox()
        Me.txtBezeichnung = New System.Windows.Forms.TextBox()
        Me.lblLandkreis = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.grpAuswahl.SuspendLayout()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSchliessen.Location = New System.Drawing.Point(576, 741)
        Me.btnSchliessen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(86, 29)
        Me.btnSchliessen.TabIndex = 11
        Me.btnSchliessen.Text = "Schließen"
        Me.btnSchliessen.UseVisualStyleBackColor = True
        '
        'grpAuswahl
        '
        Me.grpAuswahl.BackColor = System.Drawing.SystemColors.Control
        Me.grpAuswahl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAuswahl.Controls.Add(Me.lblDetails)
        Me.grpAuswahl.Controls.Add(Me.Label2)
        Me.grpAuswahl.Controls.Add(Me.comGutachtenveranlasser)
        Me.grpAuswahl.Controls.Add(Me.Label1)
        Me.grpAuswahl.Controls.Add(Me.btnNeu)
        Me.grpAuswahl.Controls.Add(Me.btnBearbeiten)
        Me.grpAuswahl.Controls.Add(Me.btnLoeschen)
        Me.grpAuswahl.Location = New System.Drawing.Point(14, 16)
        Me.grpAuswahl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpAuswahl.Name = "grpAuswahl"
        Me.grpAuswahl.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpAuswahl.Size = New System.Drawing.Size(662, 192)
        Me.grpAuswahl.TabIndex = 14
        Me.grpAuswahl.TabStop = False
        Me.grpAuswahl.Text = "Auswahl"
        '
        'lblDetails
        '
        Me.lblDetails.Location = New System.Drawing.Point(169, 77)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(479, 91)
        Me.lblDetails.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Details"
        '
        'comGutachtenveranlasser
        '
        Me.comGutachtenveranlasser.FormattingEnabled = True
        Me.comGutachtenveranlasser.Location = New System.Drawing.Point(169, 32)
        Me.comGutachtenveranlasser.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.comGutachtenveranlasser.Name = "comGutachtenveranlasser"
        Me.comGutachtenveranlasser.Size = New System.Drawing.Size(200, 28)
        Me.comGutachtenveranlasser.Sorted = True
        Me.comGutachtenveranlasser.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(149, 20)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Gutachtenveranlasser"
        '
        'btnNeu
        '
        Me.btnNeu.Location = New System.Drawing.Point(484, 32)
        Me.btnNeu.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(72, 31)
        Me.btnNeu.TabIndex = 3
        Me.btnNeu.Text = "Neu"
        Me.btnNeu.UseVisualStyleBackColor = True
        '
        'btnBearbeiten
        '
        Me.btnBearbeiten.Location = New System.Drawing.Point(377, 32)
        Me.btnBearbeiten.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnBearbeiten.Name = "btnBearbeiten"
        Me.btnBearbeiten.Size = New System.Drawing.Size(101, 31)
        Me.btnBearbeiten.TabIndex = 2
        Me.btnBearbeiten.Text = "Bearbeiten"
        Me.btnBearbeiten.UseVisualStyleBackColor = True
        '
        'btnLoeschen
        '
        Me.btnLoeschen.Location = New System.Drawing.Point(562, 32)
        Me.btnLoeschen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLoeschen.Name = "btnLoeschen"
        Me.btnLoeschen.Size = New System.Drawing.Size(86, 31)
        Me.btnLoeschen.TabIndex = 4
        Me.btnLoeschen.Text = "Löschen"
        Me.btnLoeschen.UseVisualStyleBackColor = True
        '
        'grpDetails
        '
        Me.grpDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpDetails.BackColor = System.Drawing.SystemColors.Control
        Me.grpDetails.Controls.Add(Me.tabcFragestellung)
        Me.grpDetails.Controls.Add(Me.lblAnzahlZeichenParagraph11)
        Me.grpDetails.Controls.Add(Me.lblAbteilung)
        Me.grpDetails.Controls.Add(Me.txtAbteilung)
        Me.grpDetails.Controls.Add(Me.txtLandkreis)
        Me.grpDetails.Controls.Add(Me.txtBezeichnung)
        Me.grpDetails.Controls.Add(Me.lblLandkreis)
        Me.grpDetails.Controls.Add(Me.btnAbbrechen)
        Me.grpDetails.Controls.Add(Me.lblBezeichnung)
        Me.grpDetails.Controls.Add(Me.btnSpeichern)
        Me.grpDetails.Location = New System.Drawing.Point(14, 216)
        Me.grpDetails.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpDetails.Size = New System.Drawing.Size(662, 517)
        Me.grpDetails.TabIndex = 15
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Modus"
        '
        'tabcFragestellung
        '
        Me.tabcFragestellung.Location = New System.Drawing.Point(14, 167)
        Me.tabcFragestellung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.tabcFragestellung.Name = "tabcFragestellung"
        Me.tabcFragestellung.SelectedIndex = 0
        Me.tabcFragestellung.Size = New System.Drawing.Size(634, 293)
        Me.tabcFragestellung.TabIndex = 38
        '
        'lblAnzahlZeichenParagraph11
        '
        Me.lblAnzahlZeichenParagraph11.Location = New System.Drawing.Point(449, 361)
        Me.lblAnzahlZeichenParagraph11.Name = "lblAnzahlZeichenParagraph11"
        Me.lblAnzahlZeichenParagraph11.Size = New System.Drawing.Size(187, 31)
        Me.lblAnzahlZeichenParagraph11.TabIndex = 34
        Me.lblAnzahlZeichenParagraph11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAbteilung
        '
        Me.lblAbteilung.AutoSize = True
        Me.lblAbteilung.Location = New System.Drawing.Point(57, 129)
        Me.lblAbteilung.Name = "lblAbteilung"
        Me.lblAbteilung.Size = New System.Drawing.Size(74, 20)
        Me.lblAbteilung.TabIndex = 32
        Me.lblAbteilung.Text = "Abteilung"
        '
        'txtAbteilung
        '
        Me.txtAbteilung.Location = New System.Drawing.Point(199, 125)
        Me.txtAbteilung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtAbteilung.Name = "txtAbteilung"
        Me.txtAbteilung.Size = New System.Drawing.Size(214, 27)
        Me.txtAbteilung.TabIndex = 7
        '
        'txtLandkreis
        '
        Me.txtLandkreis.Location = New System.Drawing.Point(199, 87)
        Me.txtLandkreis.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtLandkreis.Name = "txtLandkreis"
        Me.txtLandkreis.Size = New System.Drawing.Size(214, 27)
        Me.txtLandkreis.TabIndex = 6
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Location = New System.Drawing.Point(199, 48)
        Me.txtBezeichnung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(214, 27)
        Me.txtBezeichnung.TabIndex = 5
        '
        'lblLandkreis
        '
        Me.lblLandkreis.AutoSize = True
        Me.lblLandkreis.Location = New System.Drawing.Point(57, 91)
        Me.lblLandkreis.Name = "lblLandkreis"
        Me.lblLandkreis.Size = New System.Drawing.Size(71, 20)
        Me.lblLandkreis.TabIndex = 25
        Me.lblLandkreis.Text = "Landkreis"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(199, 472)
        Me.btnAbbrechen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(126, 31)
        Me.btnAbbrechen.TabIndex = 10
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.AutoSize = True
        Me.lblBezeichnung.Location = New System.Drawing.Point(57, 52)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(93, 20)
        Me.lblBezeichnung.TabIndex = 26
        Me.lblBezeichnung.Text = "Bezeichnung"
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Location = New System.Drawing.Point(57, 472)
        Me.btnSpeichern.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(126, 31)
        Me.btnSpeichern.TabIndex = 9
        Me.btnSpeichern.Text = "Speichern"
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'frmGutachtenveranlasser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(691, 776)
        Me.Controls.Add(Me.grpDetails)
        Me.Controls.Add(Me.grpAuswahl)
        Me.Controls.Add(Me.btnSchliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGutachtenveranlasser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gutachtenveranlasser bearbeiten"
        Me.grpAuswahl.ResumeLayout(False)
        Me.grpAuswahl.PerformLayout()
        Me.grpDetails.ResumeLayout(False)
        Me.grpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSchliessen As Button
    Friend WithEvents grpAuswahl As GroupBox
    Friend WithEvents comGutachtenveranlasser As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnNeu As Button
    Friend WithEvents btnBearbeiten As Button
    Friend WithEvents btnLoeschen As Button
    Friend WithEvents grpDetails As GroupBox
    Friend WithEvents txtLandkreis As TextBox
    Friend WithEvents txtBezeichnung As TextBox
    Friend WithEvents lblLandkreis As Label
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents lblBezeichnung As Label
    Friend WithEvents btnSpeichern As Button
    Friend WithEvents lblDetails As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtAbteilung As TextBox
    Friend WithEvents lblAbteilung As Label
    Friend WithEvents lblAnzahlZeichenParagraph11 As Label
    Friend WithEvents tabcFragestellung As TabControl
End Class
