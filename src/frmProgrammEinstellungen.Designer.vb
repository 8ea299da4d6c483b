<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgrammEinstellungen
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.grpBeimStart = New System.Windows.Forms.GroupBox()
        Me.DokumenteUpdatepruefungBeiStart = New System.Windows.Forms.CheckBox()
        Me.ProgrammUpdatepruefungBeiStart = New System.Windows.Forms.CheckBox()
        Me.InkonsistenzpruefungBeiStart = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnGutachterdatendialogOeffnen = New System.Windows.Forms.Button()
        Me.GutachterdatenpruefungBeiStart = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpBeimStart.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(323, 316)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 33)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(76, 27)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Location = New System.Drawing.Point(89, 3)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(76, 27)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'grpBeimStart
        '
        Me.grpBeimStart.Controls.Add(Me.GutachterdatenpruefungBeiStart)
        Me.grpBeimStart.Controls.Add(Me.DokumenteUpdatepruefungBeiStart)
        Me.grpBeimStart.Controls.Add(Me.ProgrammUpdatepruefungBeiStart)
        Me.grpBeimStart.Controls.Add(Me.InkonsistenzpruefungBeiStart)
        Me.grpBeimStart.Location = New System.Drawing.Point(10, 9)
        Me.grpBeimStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpBeimStart.Name = "grpBeimStart"
        Me.grpBeimStart.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.grpBeimStart.Size = New System.Drawing.Size(486, 182)
        Me.grpBeimStart.TabIndex = 1
        Me.grpBeimStart.TabStop = False
        Me.grpBeimStart.Text = "Beim Start"
        '
        'DokumenteUpdatepruefungBeiStart
        '
        Me.DokumenteUpdatepruefungBeiStart.Location = New System.Drawing.Point(14, 104)
        Me.DokumenteUpdatepruefungBeiStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DokumenteUpdatepruefungBeiStart.Name = "DokumenteUpdatepruefungBeiStart"
        Me.DokumenteUpdatepruefungBeiStart.Size = New System.Drawing.Size(433, 34)
        Me.DokumenteUpdatepruefungBeiStart.TabIndex = 2
        Me.DokumenteUpdatepruefungBeiStart.Text = "prüfen, ob ein Dokumenten-Update verfügbar ist."
        Me.DokumenteUpdatepruefungBeiStart.UseVisualStyleBackColor = True
        '
        'ProgrammUpdatepruefungBeiStart
        '
        Me.ProgrammUpdatepruefungBeiStart.Location = New System.Drawing.Point(14, 66)
        Me.ProgrammUpdatepruefungBeiStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ProgrammUpdatepruefungBeiStart.Name = "ProgrammUpdatepruefungBeiStart"
        Me.ProgrammUpdatepruefungBeiStart.Size = New System.Drawing.Size(433, 34)
        Me.ProgrammUpdatepruefungBeiStart.TabIndex = 1
        Me.ProgrammUpdatepruefungBeiStart.Text = "prüfen, ob ein Programm-Update verfügbar ist."
        Me.ProgrammUpdatepruefungBeiStart.UseVisualStyleBackColor = True
        '
        'InkonsistenzpruefungBeiStart
        '
        Me.InkonsistenzpruefungBeiStart.Location = New System.Drawing.Point(14, 28)
        Me.InkonsistenzpruefungBeiStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.InkonsistenzpruefungBeiStart.Name = "InkonsistenzpruefungBeiStart"
        Me.InkonsistenzpruefungBeiStart.Size = New System.Drawing.Size(433, 34)
        Me.InkonsistenzpruefungBeiStart.TabIndex = 0
        Me.InkonsistenzpruefungBeiStart.Text = "Inkonsistenzprüfung ausführen (Vorlagen, Diagnosen, Begutachtende Stellen etc.)"
        Me.InkonsistenzpruefungBeiStart.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnGutachterdatendialogOeffnen)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 195)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(486, 82)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Gutachterdaten"
        '
        'btnGutachterdatendialogOeffnen
        '
        Me.btnGutachterdatendialogOeffnen.Location = New System.Drawing.Point(17, 33)
        Me.btnGutachterdatendialogOeffnen.Name = "btnGutachterdatendialogOeffnen"
        Me.btnGutachterdatendialogOeffnen.Size = New System.Drawing.Size(232, 23)
        Me.btnGutachterdatendialogOeffnen.TabIndex = 0
        Me.btnGutachterdatendialogOeffnen.Text = "Gutachterdaten einsehen / ändern"
        Me.btnGutachterdatendialogOeffnen.UseVisualStyleBackColor = True
        '
        'GutachterdatenpruefungBeiStart
        '
        Me.GutachterdatenpruefungBeiStart.Location = New System.Drawing.Point(14, 142)
        Me.GutachterdatenpruefungBeiStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GutachterdatenpruefungBeiStart.Name = "GutachterdatenpruefungBeiStart"
        Me.GutachterdatenpruefungBeiStart.Size = New System.Drawing.Size(433, 34)
        Me.GutachterdatenpruefungBeiStart.TabIndex = 3
        Me.GutachterdatenpruefungBeiStart.Text = "prüfen, ob die Gutachterdaten gepflegt sind."
        Me.GutachterdatenpruefungBeiStart.UseVisualStyleBackColor = True
        '
        'frmProgrammEinstellungen
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(507, 363)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpBeimStart)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgrammEinstellungen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Programmeinstellungen"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpBeimStart.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpBeimStart As System.Windows.Forms.GroupBox
    Friend WithEvents InkonsistenzpruefungBeiStart As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGutachterdatendialogOeffnen As System.Windows.Forms.Button
    Friend WithEvents DokumenteUpdatepruefungBeiStart As CheckBox
    Friend WithEvents ProgrammUpdatepruefungBeiStart As CheckBox
    Friend WithEvents GutachterdatenpruefungBeiStart As CheckBox
End Class
