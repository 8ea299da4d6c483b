<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBegutachtendeStelle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBegutachtendeStelle))
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.grpAuswahl = New System.Windows.Forms.GroupBox()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.comBegutachtendeStelle = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNeu = New System.Windows.Forms.Button()
        Me.btnBearbeiten = New System.Windows.Forms.Button()
        Me.btnLoeschen = New System.Windows.Forms.Button()
        Me.grpDetails = New System.Windows.Forms.GroupBox()
        Me.btnChecklisteDateiOeffnen = New System.Windows.Forms.Button()
        Me.txtDateiname = New System.Windows.Forms.TextBox()
        Me.txtBezeichnung = New System.Windows.Forms.TextBox()
        Me.lblDateiname = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.btnDateiSuchen = New System.Windows.Forms.Button()
        Me.grpAuswahl.SuspendLayout()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Location = New System.Drawing.Point(504, 298)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(75, 23)
        Me.btnSchliessen.TabIndex = 10
        Me.btnSchliessen.Text = "Schließen"
        Me.btnSchliessen.UseVisualStyleBackColor = True
        '
        'grpAuswahl
        '
        Me.grpAuswahl.BackColor = System.Drawing.SystemColors.Control
        Me.grpAuswahl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAuswahl.Controls.Add(Me.lblDetails)
        Me.grpAuswahl.Controls.Add(Me.Label2)
        Me.grpAuswahl.Controls.Add(Me.comBegutachtendeStelle)
        Me.grpAuswahl.Controls.Add(Me.Label1)
        Me.grpAuswahl.Controls.Add(Me.btnNeu)
        Me.grpAuswahl.Controls.Add(Me.btnBearbeiten)
        Me.grpAuswahl.Controls.Add(Me.btnLoeschen)
        Me.grpAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.grpAuswahl.Name = "grpAuswahl"
        Me.grpAuswahl.Size = New System.Drawing.Size(579, 104)
        Me.grpAuswahl.TabIndex = 14
        Me.grpAuswahl.TabStop = False
        Me.grpAuswahl.Text = "Auswahl"
        '
        'lblDetails
        '
        Me.lblDetails.Location = New System.Drawing.Point(136, 58)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(431, 43)
        Me.lblDetails.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 15)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Details"
        '
        'comBegutachtendeStelle
        '
        Me.comBegutachtendeStelle.FormattingEnabled = True
        Me.comBegutachtendeStelle.Location = New System.Drawing.Point(136, 24)
        Me.comBegutachtendeStelle.Name = "comBegutachtendeStelle"
        Me.comBegutachtendeStelle.Size = New System.Drawing.Size(188, 23)
        Me.comBegutachtendeStelle.Sorted = True
        Me.comBegutachtendeStelle.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 15)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Begutachtende Stelle"
        '
        'btnNeu
        '
        Me.btnNeu.Location = New System.Drawing.Point(411, 24)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(75, 23)
        Me.btnNeu.TabIndex = 3
        Me.btnNeu.Text = "Neu"
        Me.btnNeu.UseVisualStyleBackColor = True
        '
        'btnBearbeiten
        '
        Me.btnBearbeiten.Location = New System.Drawing.Point(330, 24)
        Me.btnBearbeiten.Name = "btnBearbeiten"
        Me.btnBearbeiten.Size = New System.Drawing.Size(75, 23)
        Me.btnBearbeiten.TabIndex = 2
        Me.btnBearbeiten.Text = "Bearbeiten"
        Me.btnBearbeiten.UseVisualStyleBackColor = True
        '
        'btnLoeschen
        '
        Me.btnLoeschen.Location = New System.Drawing.Point(492, 24)
        Me.btnLoeschen.Name = "btnLoeschen"
        Me.btnLoeschen.Size = New System.Drawing.Size(75, 23)
        Me.btnLoeschen.TabIndex = 4
        Me.btnLoeschen.Text = "Löschen"
        Me.btnLoeschen.UseVisualStyleBackColor = True
        '
        'grpDetails
        '
        Me.grpDetails.BackColor = System.Drawing.SystemColors.Control
        Me.grpDetails.Controls.Add(Me.btnChecklisteDateiOeffnen)
        Me.grpDetails.Controls.Add(Me.txtDateiname)
        Me.grpDetails.Controls.Add(Me.txtBezeichnung)
        Me.grpDetails.Controls.Add(Me.lblDateiname)
        Me.grpDetails.Controls.Add(Me.btnAbbrechen)
        Me.grpDetails.Controls.Add(Me.lblBezeichnung)
        Me.grpDetails.Controls.Add(Me.btnSpeichern)
        Me.grpDetails.Controls.Add(Me.btnDateiSuchen)
        Me.grpDetails.Location = New System.Drawing.Point(12, 122)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(579, 170)
        Me.grpDetails.TabIndex = 15
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Modus"
        Me.grpDetails.Visible = False
        '
        'btnChecklisteDateiOeffnen
        '
        Me.btnChecklisteDateiOeffnen.Location = New System.Drawing.Point(484, 65)
        Me.btnChecklisteDateiOeffnen.Name = "btnChecklisteDateiOeffnen"
        Me.btnChecklisteDateiOeffnen.Size = New System.Drawing.Size(95, 23)
        Me.btnChecklisteDateiOeffnen.TabIndex = 34
        Me.btnChecklisteDateiOeffnen.Text = "Datei öffnen"
        Me.btnChecklisteDateiOeffnen.UseVisualStyleBackColor = True
        '
        'txtDateiname
        '
        Me.txtDateiname.Enabled = False
        Me.txtDateiname.Location = New System.Drawing.Point(174, 65)
        Me.txtDateiname.Name = "txtDateiname"
        Me.txtDateiname.Size = New System.Drawing.Size(188, 23)
        Me.txtDateiname.TabIndex = 6
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Location = New System.Drawing.Point(174, 36)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(188, 23)
        Me.txtBezeichnung.TabIndex = 5
        '
        'lblDateiname
        '
        Me.lblDateiname.AutoSize = True
        Me.lblDateiname.Location = New System.Drawing.Point(50, 68)
        Me.lblDateiname.Name = "lblDateiname"
        Me.lblDateiname.Size = New System.Drawing.Size(64, 15)
        Me.lblDateiname.TabIndex = 25
        Me.lblDateiname.Text = "Dateiname"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(174, 111)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(110, 23)
        Me.btnAbbrechen.TabIndex = 9
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.AutoSize = True
        Me.lblBezeichnung.Location = New System.Drawing.Point(50, 39)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(75, 15)
        Me.lblBezeichnung.TabIndex = 26
        Me.lblBezeichnung.Text = "Bezeichnung"
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Location = New System.Drawing.Point(50, 111)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(110, 23)
        Me.btnSpeichern.TabIndex = 8
        Me.btnSpeichern.Text = "Speichern"
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'btnDateiSuchen
        '
        Me.btnDateiSuchen.Location = New System.Drawing.Point(368, 65)
        Me.btnDateiSuchen.Name = "btnDateiSuchen"
        Me.btnDateiSuchen.Size = New System.Drawing.Size(110, 23)
        Me.btnDateiSuchen.TabIndex = 7
        Me.btnDateiSuchen.Text = "Datei suchen"
        Me.btnDateiSuchen.UseVisualStyleBackColor = True
        '
        'frmBegutachtendeStelle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(601, 333)
        Me.Controls.Add(Me.grpDetails)
        Me.Controls.Add(Me.grpAuswahl)
        Me.Controls.Add(Me.btnSchliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBegutachtendeStelle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Begutachtende Stelle bearbeiten"
        Me.grpAuswahl.ResumeLayout(False)
        Me.grpAuswahl.PerformLayout()
        Me.grpDetails.ResumeLayout(False)
        Me.grpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSchliessen As Button
    Friend WithEvents grpAuswahl As GroupBox
    Friend WithEvents comBegutachtendeStelle As ComboBox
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
    Friend WithEvents btnChecklisteDateiOeffnen As Button
End Class
