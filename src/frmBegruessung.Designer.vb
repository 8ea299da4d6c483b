<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBegruessung
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Label1 = New Label()
        lblBitteWaehlen = New Label()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 13.8F, FontStyle.Bold, GraphicsUnit.Point)
        Label1.Location = New Point(25, 23)
        Label1.Name = "Label1"
        Label1.Size = New Size(239, 31)
        Label1.TabIndex = 0
        Label1.Text = "Willkommen bei ZalleVan"
        ' 
        ' lblBitteWaehlen
        ' 
        lblBitteWaehlen.AutoSize = True
        lblBitteWaehlen.Location = New Point(25, 69)
        lblBitteWaehlen.Name = "lblBitteWaehlen"
        lblBitteWaehlen.Size = New Size(232, 20)
        lblBitteWaehlen.TabIndex = 1
        lblBitteWaehlen.Text = "Bitte wählen Sie die Gutachtenart:"
        ' 
        ' frmBegruessung
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(800, 450)
        Controls.Add(lblBitteWaehlen)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.None
        Name = "frmBegruessung"
        Text = "frmBegruessung"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents lblBitteWaehlen As Label
End Class
