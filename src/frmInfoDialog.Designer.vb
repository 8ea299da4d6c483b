<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInfoDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInfoDialog))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnHardwareIdInZwischenablage = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblProgrammVersion = New System.Windows.Forms.Label()
        Me.lblHardwareId = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLizenzGueltigkeit = New System.Windows.Forms.Label()
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.tt_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblEmailAdresse = New System.Windows.Forms.Label()
        Me.lblDatumLetztmaligOnlineGeprueft = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblOrdnerBenutzerspezifischeDaten = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDokumentenVersion = New System.Windows.Forms.Label()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(80, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Programm-Version:"
        '
        'btnHardwareIdInZwischenablage
        '
        Me.btnHardwareIdInZwischenablage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnHardwareIdInZwischenablage.Location = New System.Drawing.Point(415, 197)
        Me.btnHardwareIdInZwischenablage.Name = "btnHardwareIdInZwischenablage"
        Me.btnHardwareIdInZwischenablage.Size = New System.Drawing.Size(137, 27)
        Me.btnHardwareIdInZwischenablage.TabIndex = 1
        Me.btnHardwareIdInZwischenablage.Text = "Hardware-ID kopieren"
        Me.tt_tooltip.SetToolTip(Me.btnHardwareIdInZwischenablage, "Lizenz in Zwischenablage kopieren")
        Me.btnHardwareIdInZwischenablage.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Hardware-ID:"
        '
        'lblProgrammVersion
        '
        Me.lblProgrammVersion.Location = New System.Drawing.Point(270, 25)
        Me.lblProgrammVersion.Name = "lblProgrammVersion"
        Me.lblProgrammVersion.Size = New System.Drawing.Size(400, 20)
        Me.lblProgrammVersion.TabIndex = 3
        '
        'lblHardwareId
        '
        Me.lblHardwareId.Location = New System.Drawing.Point(270, 75)
        Me.lblHardwareId.Name = "lblHardwareId"
        Me.lblHardwareId.Size = New System.Drawing.Size(400, 20)
        Me.lblHardwareId.TabIndex = 4
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(10, 26)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(64, 64)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 5
        Me.picLogo.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(80, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(116, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Gültigkeit der Lizenz:"
        '
        'lblLizenzGueltigkeit
        '
        Me.lblLizenzGueltigkeit.BackColor = System.Drawing.SystemColors.Control
        Me.lblLizenzGueltigkeit.Location = New System.Drawing.Point(270, 100)
        Me.lblLizenzGueltigkeit.Name = "lblLizenzGueltigkeit"
        Me.lblLizenzGueltigkeit.Size = New System.Drawing.Size(400, 19)
        Me.lblLizenzGueltigkeit.TabIndex = 7
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Location = New System.Drawing.Point(558, 197)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(114, 27)
        Me.btnSchliessen.TabIndex = 8
        Me.btnSchliessen.Text = "Schließen"
        Me.btnSchliessen.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Lizensiert für:"
        '
        'lblEmailAdresse
        '
        Me.lblEmailAdresse.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmailAdresse.Location = New System.Drawing.Point(270, 125)
        Me.lblEmailAdresse.Name = "lblEmailAdresse"
        Me.lblEmailAdresse.Size = New System.Drawing.Size(400, 19)
        Me.lblEmailAdresse.TabIndex = 10
        '
        'lblDatumLetztmaligOnlineGeprueft
        '
        Me.lblDatumLetztmaligOnlineGeprueft.BackColor = System.Drawing.SystemColors.Control
        Me.lblDatumLetztmaligOnlineGeprueft.Location = New System.Drawing.Point(270, 150)
        Me.lblDatumLetztmaligOnlineGeprueft.Name = "lblDatumLetztmaligOnlineGeprueft"
        Me.lblDatumLetztmaligOnlineGeprueft.Size = New System.Drawing.Size(400, 19)
        Me.lblDatumLetztmaligOnlineGeprueft.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(80, 150)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Online geprüft:"
        '
        'lblOrdnerBenutzerspezifischeDaten
        '
        Me.lblOrdnerBenutzerspezifischeDaten.BackColor = System.Drawing.SystemColors.Control
        Me.lblOrdnerBenutzerspezifischeDaten.Location = New System.Drawing.Point(270, 175)
        Me.lblOrdnerBenutzerspezifischeDaten.Name = "lblOrdnerBenutzerspezifischeDaten"
        Me.lblOrdnerBenutzerspezifischeDaten.Size = New System.Drawing.Size(400, 19)
        Me.lblOrdnerBenutzerspezifischeDaten.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(80, 175)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(145, 15)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Ordner benutzersp. Daten:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(80, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 15)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Dokumenten-Version:"
        '
        'lblDokumentenVersion
        '
        Me.lblDokumentenVersion.Location = New System.Drawing.Point(270, 50)
        Me.lblDokumentenVersion.Name = "lblDokumentenVersion"
        Me.lblDokumentenVersion.Size = New System.Drawing.Size(400, 20)
        Me.lblDokumentenVersion.TabIndex = 16
        '
        'frmInfoDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 231)
        Me.Controls.Add(Me.lblDokumentenVersion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblOrdnerBenutzerspezifischeDaten)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDatumLetztmaligOnlineGeprueft)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblEmailAdresse)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnSchliessen)
        Me.Controls.Add(Me.lblLizenzGueltigkeit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblHardwareId)
        Me.Controls.Add(Me.lblProgrammVersion)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnHardwareIdInZwischenablage)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfoDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Info"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents btnHardwareIdInZwischenablage As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents lblProgrammVersion As Label
    Friend WithEvents lblHardwareId As Label
    Friend WithEvents picLogo As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents lblLizenzGueltigkeit As Label
    Friend WithEvents btnSchliessen As Button
    Friend WithEvents tt_tooltip As ToolTip
    Friend WithEvents Label4 As Label
    Friend WithEvents lblEmailAdresse As Label
    Friend WithEvents lblDatumLetztmaligOnlineGeprueft As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblOrdnerBenutzerspezifischeDaten As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblDokumentenVersion As Label
End Class
