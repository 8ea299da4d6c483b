<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDownloadStatus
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
        Me.pgbFortchrittsbalken = New System.Windows.Forms.ProgressBar()
        Me.lblProzent = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pgbFortchrittsbalken
        '
        Me.pgbFortchrittsbalken.Location = New System.Drawing.Point(12, 12)
        Me.pgbFortchrittsbalken.Name = "pgbFortchrittsbalken"
        Me.pgbFortchrittsbalken.Size = New System.Drawing.Size(564, 29)
        Me.pgbFortchrittsbalken.TabIndex = 0
        '
        'lblProzent
        '
        Me.lblProzent.Location = New System.Drawing.Point(12, 61)
        Me.lblProzent.Name = "lblProzent"
        Me.lblProzent.Size = New System.Drawing.Size(561, 25)
        Me.lblProzent.TabIndex = 1
        Me.lblProzent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmDownloadStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblProzent)
        Me.Controls.Add(Me.pgbFortchrittsbalken)
        Me.Name = "frmDownloadStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Download-Fortschritt"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pgbFortchrittsbalken As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProzent As Label
End Class
