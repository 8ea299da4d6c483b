<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRegistrierung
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
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrierung))
        Label1 = New Label()
        txtEmailAdresse = New TextBox()
        btnRegistrieren = New Button()
        Label2 = New Label()
        lblHardwareId = New Label()
        btnAbbrechen = New Button()
        tt_tooltip = New ToolTip(components)
        Label3 = New Label()
        SuspendLayout()
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(12, 146)
        Label1.Name = "Label1"
        Label1.Size = New Size(110, 15)
        Label1.TabIndex = 0
        Label1.Text = "Ihre E-Mail-Adresse"
        ' 
        ' txtEmailAdresse
        ' 
        txtEmailAdresse.Location = New Point(128, 143)
        txtEmailAdresse.Name = "txtEmailAdresse"
        txtEmailAdresse.Size = New Size(212, 23)
        txtEmailAdresse.TabIndex = 1
        ' 
        ' btnRegistrieren
        ' 
        btnRegistrieren.Location = New Point(12, 172)
        btnRegistrieren.Name = "btnRegistrieren"
        btnRegistrieren.Size = New Size(110, 40)
        btnRegistrieren.TabIndex = 2
        btnRegistrieren.Text = "Registrieren"
        tt_tooltip.SetToolTip(btnRegistrieren, "Klicken Sie, um die Registrierung vorzunehmen")
        btnRegistrieren.UseVisualStyleBackColor = True
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(12, 90)
        Label2.Name = "Label2"
        Label2.Size = New Size(97, 15)
        Label2.TabIndex = 3
        Label2.Text = "Ihre Hardware-ID"
        ' 
        ' lblHardwareId
        ' 
        lblHardwareId.Location = New Point(128, 90)
        lblHardwareId.Name = "lblHardwareId"
        lblHardwareId.Size = New Size(212, 50)
        lblHardwareId.TabIndex = 4
        ' 
        ' btnAbbrechen
        ' 
        btnAbbrechen.Location = New Point(128, 172)
        btnAbbrechen.Name = "btnAbbrechen"
        btnAbbrechen.Size = New Size(212, 40)
        btnAbbrechen.TabIndex = 5
        btnAbbrechen.Text = "Registrierungsvorgang Abbrechen"
        tt_tooltip.SetToolTip(btnAbbrechen, "Klicken Sie hier, um die Registrierung abzubrechen")
        btnAbbrechen.UseVisualStyleBackColor = True
        ' 
        ' Label3
        ' 
        Label3.Location = New Point(12, 9)
        Label3.Name = "Label3"
        Label3.Size = New Size(328, 54)
        Label3.TabIndex = 6
        Label3.Text = "Bitte geben Sie hier Ihre E-Mail-Adresse ein, um sich gegenüber dem Lizenz-Server künfig zu authentifizieren."
        ' 
        ' frmRegistrierung
        ' 
        AcceptButton = btnRegistrieren
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(352, 224)
        Controls.Add(Label3)
        Controls.Add(btnAbbrechen)
        Controls.Add(lblHardwareId)
        Controls.Add(Label2)
        Controls.Add(btnRegistrieren)
        Controls.Add(txtEmailAdresse)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmRegistrierung"
        StartPosition = FormStartPosition.CenterParent
        Text = "Registrierung"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents txtEmailAdresse As TextBox
    Friend WithEvents btnRegistrieren As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents lblHardwareId As Label
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents tt_tooltip As ToolTip
    Friend WithEvents Label3 As Label
End Class
