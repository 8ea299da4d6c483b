<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLog))
        Me.dgvAlles = New System.Windows.Forms.DataGridView()
        Me.lblAnzahlLogEintraege = New System.Windows.Forms.Label()
        Me.btnLogExport = New System.Windows.Forms.Button()
        Me.btnAlleEintraegeAnzeigen = New System.Windows.Forms.Button()
        Me.btnAnEntwicklerSenden = New System.Windows.Forms.Button()
        CType(Me.dgvAlles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvAlles
        '
        Me.dgvAlles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvAlles.Location = New System.Drawing.Point(14, 16)
        Me.dgvAlles.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvAlles.Name = "dgvAlles"
        Me.dgvAlles.RowHeadersWidth = 51
        Me.dgvAlles.RowTemplate.Height = 25
        Me.dgvAlles.Size = New System.Drawing.Size(1207, 767)
        Me.dgvAlles.TabIndex = 13
        '
        'lblAnzahlLogEintraege
        '
        Me.lblAnzahlLogEintraege.AutoSize = True
        Me.lblAnzahlLogEintraege.Location = New System.Drawing.Point(14, 791)
        Me.lblAnzahlLogEintraege.Name = "lblAnzahlLogEintraege"
        Me.lblAnzahlLogEintraege.Size = New System.Drawing.Size(151, 20)
        Me.lblAnzahlLogEintraege.TabIndex = 17
        Me.lblAnzahlLogEintraege.Text = "Anzahl Log-Einträge: "
        '
        'btnLogExport
        '
        Me.btnLogExport.Location = New System.Drawing.Point(861, 791)
        Me.btnLogExport.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnLogExport.Name = "btnLogExport"
        Me.btnLogExport.Size = New System.Drawing.Size(139, 36)
        Me.btnLogExport.TabIndex = 2
        Me.btnLogExport.Text = "Exportieren"
        Me.btnLogExport.UseVisualStyleBackColor = True
        '
        'btnAlleEintraegeAnzeigen
        '
        Me.btnAlleEintraegeAnzeigen.Location = New System.Drawing.Point(655, 791)
        Me.btnAlleEintraegeAnzeigen.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAlleEintraegeAnzeigen.Name = "btnAlleEintraegeAnzeigen"
        Me.btnAlleEintraegeAnzeigen.Size = New System.Drawing.Size(199, 36)
        Me.btnAlleEintraegeAnzeigen.TabIndex = 1
        Me.btnAlleEintraegeAnzeigen.Text = "Alle Einträge anzeigen"
        Me.btnAlleEintraegeAnzeigen.UseVisualStyleBackColor = True
        '
        'btnAnEntwicklerSenden
        '
        Me.btnAnEntwicklerSenden.Location = New System.Drawing.Point(1006, 791)
        Me.btnAnEntwicklerSenden.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnAnEntwicklerSenden.Name = "btnAnEntwicklerSenden"
        Me.btnAnEntwicklerSenden.Size = New System.Drawing.Size(215, 36)
        Me.btnAnEntwicklerSenden.TabIndex = 18
        Me.btnAnEntwicklerSenden.Text = "An den Entwickler senden"
        Me.btnAnEntwicklerSenden.UseVisualStyleBackColor = True
        '
        'frmLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1240, 843)
        Me.Controls.Add(Me.btnAnEntwicklerSenden)
        Me.Controls.Add(Me.btnAlleEintraegeAnzeigen)
        Me.Controls.Add(Me.btnLogExport)
        Me.Controls.Add(Me.lblAnzahlLogEintraege)
        Me.Controls.Add(Me.dgvAlles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLog"
        Me.Text = "Logfenster"
        CType(Me.dgvAlles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvAlles As DataGridView
    Friend WithEvents lblAnzahlLogEintraege As Label
    Friend WithEvents btnLogExport As Button
    Friend WithEvents btnAlleEintraegeAnzeigen As Button
    Friend WithEvents btnAnEntwicklerSenden As Button
End Class
