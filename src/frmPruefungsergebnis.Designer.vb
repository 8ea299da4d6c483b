<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPruefungsergebnis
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPruefungsergebnis))
        btnSchliessen = New Button()
        Label1 = New Label()
        dgvPruefungsergebnisse = New DataGridView()
        btnExport = New Button()
        CType(dgvPruefungsergebnisse, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' btnSchliessen
        ' 
        btnSchliessen.Location = New Point(868, 415)
        btnSchliessen.Name = "btnSchliessen"
        btnSchliessen.Size = New Size(116, 31)
        btnSchliessen.TabIndex = 1
        btnSchliessen.Text = "Fenster schließen"
        btnSchliessen.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(12, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(117, 15)
        Label1.TabIndex = 2
        Label1.Text = "Auffällige Prüfungen"
        ' 
        ' dgvPruefungsergebnisse
        ' 
        dgvPruefungsergebnisse.BackgroundColor = SystemColors.ControlLightLight
        dgvPruefungsergebnisse.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvPruefungsergebnisse.Location = New Point(12, 27)
        dgvPruefungsergebnisse.Name = "dgvPruefungsergebnisse"
        dgvPruefungsergebnisse.RowTemplate.Height = 25
        dgvPruefungsergebnisse.Size = New Size(972, 373)
        dgvPruefungsergebnisse.TabIndex = 4
        ' 
        ' btnExport
        ' 
        btnExport.Location = New Point(667, 415)
        btnExport.Name = "btnExport"
        btnExport.Size = New Size(195, 31)
        btnExport.TabIndex = 5
        btnExport.Text = "Prüfungsergebnisse exportieren"
        btnExport.UseVisualStyleBackColor = True
        ' 
        ' frmPruefungsergebnis
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(996, 458)
        Controls.Add(btnExport)
        Controls.Add(dgvPruefungsergebnisse)
        Controls.Add(Label1)
        Controls.Add(btnSchliessen)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmPruefungsergebnis"
        Text = "Prüfungsergebnisse"
        CType(dgvPruefungsergebnisse, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents btnSchliessen As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents dgvPruefungsergebnisse As DataGridView
    Friend WithEvents btnExport As Button
End Class
