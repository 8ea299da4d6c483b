<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStatus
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.StatusUeberschrift = New System.Windows.Forms.Label()
        Me.StatusText = New System.Windows.Forms.Label()
        Me.pgbFortschritt = New System.Windows.Forms.ProgressBar()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'StatusUeberschrift
        '
        Me.StatusUeberschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.StatusUeberschrift.Location = New System.Drawing.Point(12, 9)
        Me.StatusUeberschrift.Name = "StatusUeberschrift"
        Me.StatusUeberschrift.Size = New System.Drawing.Size(560, 22)
        Me.StatusUeberschrift.TabIndex = 0
        '
        'StatusText
        '
        Me.StatusText.Location = New System.Drawing.Point(12, 35)
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(560, 22)
        Me.StatusText.TabIndex = 1
        '
        'pgbFortschritt
        '
        Me.pgbFortschritt.Location = New System.Drawing.Point(12, 60)
        Me.pgbFortschritt.Name = "pgbFortschritt"
        Me.pgbFortschritt.Size = New System.Drawing.Size(560, 20)
        Me.pgbFortschritt.TabIndex = 2
        Me.pgbFortschritt.Visible = False
        '
        'lstStatus
        '
        Me.lstStatus.HorizontalScrollbar = True
        Me.lstStatus.Location = New System.Drawing.Point(12, 86)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(560, 160)
        Me.lstStatus.TabIndex = 3
        '
        'frmStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 258)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.pgbFortschritt)
        Me.Controls.Add(Me.StatusText)
        Me.Controls.Add(Me.StatusUeberschrift)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZalleVan"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StatusUeberschrift As System.Windows.Forms.Label
    Friend WithEvents StatusText As System.Windows.Forms.Label
    Friend WithEvents pgbFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
End Class
