<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVorlagen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVorlagen))
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.grpAuswahl = New System.Windows.Forms.GroupBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.comVorlage = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNeu = New System.Windows.Forms.Button()
        Me.btnBearbeiten = New System.Windows.Forms.Button()
        Me.btnLoeschen = New System.Windows.Forms.Button()
        Me.grpDetails = New System.Windows.Forms.GroupBox()
        Me.comGutachtenart = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDateiname = New System.Windows.Forms.TextBox()
        Me.txtBezeichnung = New System.Windows.Forms.TextBox()
        Me.lblDateiname = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.btnDateiSuchen = New System.Windows.Forms.Button()
        Me.btnTextmarkenPruefen = New System.Windows.Forms.Button()
        Me.grpAuswahl.SuspendLayout()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Location = New System.Drawing.Point(576, 397)
        Me.btnSchliessen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(86, 31)
        Me.btnSchliessen.TabIndex = 10
        Me.btnSchliessen.Text = "Schließen"
        Me.btnSchliessen.UseVisualStyleBackColor = True
        '
        'grpAuswahl
        '
        Me.grpAuswahl.BackColor = System.Drawing.SystemColors.Control
        Me.grpAuswahl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAuswahl.Controls.Add(Me.btnTextmarkenPruefen)
        Me.grpAuswahl.Controls.Add(Me.lblDetails)
        Me.grpAuswahl.Controls.Add(Me.Label2)
        Me.grpAuswahl.Controls.Add(Me.comVorlage)
        Me.grpAuswahl.Controls.Add(Me.Label1)
        Me.grpAuswahl.Controls.Add(Me.btnNeu)
        Me.grpAuswahl.Controls.Add(Me.btnBearbeiten)
        Me.grpAuswahl.Controls.Add(Me.btnLoeschen)
        Me.grpAuswahl.Location = New System.Drawing.Point(14, 16)
        Me.grpAuswahl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpAuswahl.Name = "grpAuswahl"
        Me.grpAuswahl.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpAuswahl.Size = New System.Drawing.Size(662, 139)
        Me.grpAuswahl.TabIndex = 14
        Me.grpAuswahl.TabStop = False
        Me.grpAuswahl.Text = "Auswahl"
        '
        'lblDetails
        '
        Me.lblDetails.Location = New System.Drawing.Point(155, 77)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(493, 57)
        Me.lblDetails.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 20)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Bezeichnung"
        '
        'comVorlage
        '
        Me.comVorlage.FormattingEnabled = True
        Me.comVorlage.Location = New System.Drawing.Point(155, 32)
        Me.comVorlage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.comVorlage.Name = "comVorlage"
        Me.comVorlage.Size = New System.Drawing.Size(214, 28)
        Me.comVorlage.Sorted = True
        Me.comVorlage.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 20)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Vorlagen"
        '
        'btnNeu
        '
        Me.btnNeu.Location = New System.Drawing.Point(480, 31)
        Me.btnNeu.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(86, 31)
        Me.btnNeu.TabIndex = 3
        Me.btnNeu.Text = "Neu"
        Me.btnNeu.UseVisualStyleBackColor = True
        '
        'btnBearbeiten
        '
        Me.btnBearbeiten.Location = New System.Drawing.Point(377, 32)
        Me.btnBearbeiten.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnBearbeiten.Name = "btnBearbeiten"
        Me.btnBearbeiten.Size = New System.Drawing.Size(97, 31)
        Me.btnBearbeiten.TabIndex = 2
        Me.btnBearbeiten.Text = "Bearbeiten"
        Me.btnBearbeiten.UseVisualStyleBackColor = True
        '
        'btnLoeschen
        '
        Me.btnLoeschen.Location = New System.Drawing.Point(572, 32)
        Me.btnLoeschen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLoeschen.Name = "btnLoeschen"
        Me.btnLoeschen.Size = New System.Drawing.Size(86, 31)
        Me.btnLoeschen.TabIndex = 4
        Me.btnLoeschen.Text = "Löschen"
        Me.btnLoeschen.UseVisualStyleBackColor = True
        '
        'grpDetails
        '
        Me.grpDetails.BackColor = System.Drawing.SystemColors.Control
        Me.grpDetails.Controls.Add(Me.comGutachtenart)
        Me.grpDetails.Controls.Add(Me.Label3)
        Me.grpDetails.Controls.Add(Me.txtDateiname)
        Me.grpDetails.Controls.Add(Me.txtBezeichnung)
        Me.grpDetails.Controls.Add(Me.lblDateiname)
        Me.grpDetails.Controls.Add(Me.btnAbbrechen)
        Me.grpDetails.Controls.Add(Me.lblBezeichnung)
        Me.grpDetails.Controls.Add(Me.btnSpeichern)
        Me.grpDetails.Controls.Add(Me.btnDateiSuchen)
        Me.grpDetails.Location = New System.Drawing.Point(14, 163)
        Me.grpDetails.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpDetails.Size = New System.Drawing.Size(662, 227)
        Me.grpDetails.TabIndex = 15
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Modus"
        Me.grpDetails.Visible = False
        '
        'comGutachtenart
        '
        Me.comGutachtenart.FormattingEnabled = True
        Me.comGutachtenart.Location = New System.Drawing.Point(199, 126)
        Me.comGutachtenart.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.comGutachtenart.Name = "comGutachtenart"
        Me.comGutachtenart.Size = New System.Drawing.Size(214, 28)
        Me.comGutachtenart.Sorted = True
        Me.comGutachtenart.TabIndex = 27
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(58, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 20)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Gutachtenart"
        '
        'txtDateiname
        '
        Me.txtDateiname.Enabled = False
        Me.txtDateiname.Location = New System.Drawing.Point(199, 87)
        Me.txtDateiname.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtDateiname.Name = "txtDateiname"
        Me.txtDateiname.Size = New System.Drawing.Size(214, 27)
        Me.txtDateiname.TabIndex = 6
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Location = New System.Drawing.Point(199, 48)
        Me.txtBezeichnung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(214, 27)
        Me.txtBezeichnung.TabIndex = 5
        '
        'lblDateiname
        '
        Me.lblDateiname.AutoSize = True
        Me.lblDateiname.Location = New System.Drawing.Point(57, 91)
        Me.lblDateiname.Name = "lblDateiname"
        Me.lblDateiname.Size = New System.Drawing.Size(82, 20)
        Me.lblDateiname.TabIndex = 25
        Me.lblDateiname.Text = "Dateiname"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(199, 188)
        Me.btnAbbrechen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(126, 31)
        Me.btnAbbrechen.TabIndex = 9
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
        Me.btnSpeichern.Location = New System.Drawing.Point(57, 188)
        Me.btnSpeichern.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(126, 31)
        Me.btnSpeichern.TabIndex = 8
        Me.btnSpeichern.Text = "Speichern"
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'btnDateiSuchen
        '
        Me.btnDateiSuchen.Location = New System.Drawing.Point(421, 87)
        Me.btnDateiSuchen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnDateiSuchen.Name = "btnDateiSuchen"
        Me.btnDateiSuchen.Size = New System.Drawing.Size(126, 31)
        Me.btnDateiSuchen.TabIndex = 7
        Me.btnDateiSuchen.Text = "Datei suchen"
        Me.btnDateiSuchen.UseVisualStyleBackColor = True
        '
        'btnTextmarkenPruefen
        '
        Me.btnTextmarkenPruefen.Location = New System.Drawing.Point(480, 66)
        Me.btnTextmarkenPruefen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnTextmarkenPruefen.Name = "btnTextmarkenPruefen"
        Me.btnTextmarkenPruefen.Size = New System.Drawing.Size(176, 31)
        Me.btnTextmarkenPruefen.TabIndex = 33
        Me.btnTextmarkenPruefen.Text = "Textmarken prüfen"
        Me.btnTextmarkenPruefen.UseVisualStyleBackColor = True
        '
        'frmVorlagen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(687, 444)
        Me.Controls.Add(Me.grpDetails)
        Me.Controls.Add(Me.grpAuswahl)
        Me.Controls.Add(Me.btnSchliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVorlagen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vorlagen bearbeiten"
        Me.grpAuswahl.ResumeLayout(False)
        Me.grpAuswahl.PerformLayout()
        Me.grpDetails.ResumeLayout(False)
        Me.grpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSchliessen As Button
    Friend WithEvents grpAuswahl As GroupBox
    Friend WithEvents comVorlage As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnNeu As Button
    Friend WithEvents btnBearbeiten As Button
    Friend WithEvents btnLoeschen As Button
    Friend WithEvents grpDetails As GroupBox
    Friend WithEvents txtDateiname As TextBox
    Friend WithEvents txtBezeichnung As TextBox
    Friend WithEvents lblDateiname As Label
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents lblBezeichnung As Label
    Friend WithEvents btnSpeichern As Button
    Friend WithEvents btnDateiSuchen As Button
    Friend WithEvents lblDetails As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents comGutachtenart As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnTextmarkenPruefen As Button
End Class
