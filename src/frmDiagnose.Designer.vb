<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiagnose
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnose))
        Me.btnSchliessen = New System.Windows.Forms.Button()
        Me.grpAuswahl = New System.Windows.Forms.GroupBox()
        Me.comDiagnose = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNeu = New System.Windows.Forms.Button()
        Me.btnBearbeiten = New System.Windows.Forms.Button()
        Me.btnLoeschen = New System.Windows.Forms.Button()
        Me.grpDetails = New System.Windows.Forms.GroupBox()
        Me.btnChecklisteDateiOeffnen = New System.Windows.Forms.Button()
        Me.btnDiagnoseDateiOeffnen = New System.Windows.Forms.Button()
        Me.clbDiagnoseGruppe = New System.Windows.Forms.CheckedListBox()
        Me.txtChecklisteDateiname = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnChecklisteDateiSuchen = New System.Windows.Forms.Button()
        Me.txtDiagnoseDateiname = New System.Windows.Forms.TextBox()
        Me.txtBezeichnung = New System.Windows.Forms.TextBox()
        Me.lblDateiname = New System.Windows.Forms.Label()
        Me.btnAbbrechen = New System.Windows.Forms.Button()
        Me.lblBezeichnung = New System.Windows.Forms.Label()
        Me.btnSpeichern = New System.Windows.Forms.Button()
        Me.btnDiagnoseDateiSuchen = New System.Windows.Forms.Button()
        Me.tt_diagnosen = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSuchbegriffe = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpAuswahl.SuspendLayout()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSchliessen
        '
        Me.btnSchliessen.Location = New System.Drawing.Point(354, 784)
        Me.btnSchliessen.Name = "btnSchliessen"
        Me.btnSchliessen.Size = New System.Drawing.Size(75, 23)
        Me.btnSchliessen.TabIndex = 13
        Me.btnSchliessen.Text = "Schließen"
        Me.tt_diagnosen.SetToolTip(Me.btnSchliessen, "Fenster schließen")
        Me.btnSchliessen.UseVisualStyleBackColor = True
        '
        'grpAuswahl
        '
        Me.grpAuswahl.BackColor = System.Drawing.SystemColors.Control
        Me.grpAuswahl.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.grpAuswahl.Controls.Add(Me.comDiagnose)
        Me.grpAuswahl.Controls.Add(Me.Label1)
        Me.grpAuswahl.Controls.Add(Me.btnNeu)
        Me.grpAuswahl.Controls.Add(Me.btnBearbeiten)
        Me.grpAuswahl.Controls.Add(Me.btnLoeschen)
        Me.grpAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.grpAuswahl.Name = "grpAuswahl"
        Me.grpAuswahl.Size = New System.Drawing.Size(417, 96)
        Me.grpAuswahl.TabIndex = 14
        Me.grpAuswahl.TabStop = False
        Me.grpAuswahl.Text = "Auswahl"
        '
        'comDiagnose
        '
        Me.comDiagnose.FormattingEnabled = True
        Me.comDiagnose.Location = New System.Drawing.Point(136, 24)
        Me.comDiagnose.Name = "comDiagnose"
        Me.comDiagnose.Size = New System.Drawing.Size(261, 23)
        Me.comDiagnose.Sorted = True
        Me.comDiagnose.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 15)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Diagnose"
        '
        'btnNeu
        '
        Me.btnNeu.Location = New System.Drawing.Point(231, 53)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(75, 23)
        Me.btnNeu.TabIndex = 3
        Me.btnNeu.Text = "Neu"
        Me.tt_diagnosen.SetToolTip(Me.btnNeu, "Erstellen Sie eine neue Diagnose")
        Me.btnNeu.UseVisualStyleBackColor = True
        '
        'btnBearbeiten
        '
        Me.btnBearbeiten.Location = New System.Drawing.Point(136, 53)
        Me.btnBearbeiten.Name = "btnBearbeiten"
        Me.btnBearbeiten.Size = New System.Drawing.Size(75, 23)
        Me.btnBearbeiten.TabIndex = 2
        Me.btnBearbeiten.Text = "Bearbeiten"
        Me.tt_diagnosen.SetToolTip(Me.btnBearbeiten, "Bearbeiten Sie die ausgewählte Diagnose")
        Me.btnBearbeiten.UseVisualStyleBackColor = True
        '
        'btnLoeschen
        '
        Me.btnLoeschen.Location = New System.Drawing.Point(322, 53)
        Me.btnLoeschen.Name = "btnLoeschen"
        Me.btnLoeschen.Size = New System.Drawing.Size(75, 23)
        Me.btnLoeschen.TabIndex = 4
        Me.btnLoeschen.Text = "Löschen"
        Me.tt_diagnosen.SetToolTip(Me.btnLoeschen, "Löschen Sie die ausgewählte Diagnose")
        Me.btnLoeschen.UseVisualStyleBackColor = True
        '
        'grpDetails
        '
        Me.grpDetails.BackColor = System.Drawing.SystemColors.Control
        Me.grpDetails.Controls.Add(Me.Label4)
        Me.grpDetails.Controls.Add(Me.txtSuchbegriffe)
        Me.grpDetails.Controls.Add(Me.Label2)
        Me.grpDetails.Controls.Add(Me.btnChecklisteDateiOeffnen)
        Me.grpDetails.Controls.Add(Me.btnDiagnoseDateiOeffnen)
        Me.grpDetails.Controls.Add(Me.clbDiagnoseGruppe)
        Me.grpDetails.Controls.Add(Me.txtChecklisteDateiname)
        Me.grpDetails.Controls.Add(Me.Label3)
        Me.grpDetails.Controls.Add(Me.btnChecklisteDateiSuchen)
        Me.grpDetails.Controls.Add(Me.txtDiagnoseDateiname)
        Me.grpDetails.Controls.Add(Me.txtBezeichnung)
        Me.grpDetails.Controls.Add(Me.lblDateiname)
        Me.grpDetails.Controls.Add(Me.btnAbbrechen)
        Me.grpDetails.Controls.Add(Me.lblBezeichnung)
        Me.grpDetails.Controls.Add(Me.btnSpeichern)
        Me.grpDetails.Controls.Add(Me.btnDiagnoseDateiSuchen)
        Me.grpDetails.Location = New System.Drawing.Point(12, 114)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(417, 664)
        Me.grpDetails.TabIndex = 15
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Modus"
        Me.grpDetails.Visible = False
        '
        'btnChecklisteDateiOeffnen
        '
        Me.btnChecklisteDateiOeffnen.Location = New System.Drawing.Point(258, 178)
        Me.btnChecklisteDateiOeffnen.Name = "btnChecklisteDateiOeffnen"
        Me.btnChecklisteDateiOeffnen.Size = New System.Drawing.Size(116, 42)
        Me.btnChecklisteDateiOeffnen.TabIndex = 33
        Me.btnChecklisteDateiOeffnen.Text = "Checklisten-Datei öffnen"
        Me.tt_diagnosen.SetToolTip(Me.btnChecklisteDateiOeffnen, "Öffnen Sie die Checklistendatei um sie zu bearbeiten")
        Me.btnChecklisteDateiOeffnen.UseVisualStyleBackColor = True
        '
        'btnDiagnoseDateiOeffnen
        '
        Me.btnDiagnoseDateiOeffnen.Location = New System.Drawing.Point(258, 87)
        Me.btnDiagnoseDateiOeffnen.Name = "btnDiagnoseDateiOeffnen"
        Me.btnDiagnoseDateiOeffnen.Size = New System.Drawing.Size(116, 42)
        Me.btnDiagnoseDateiOeffnen.TabIndex = 32
        Me.btnDiagnoseDateiOeffnen.Text = "Diagnose-Datei öffnen"
        Me.tt_diagnosen.SetToolTip(Me.btnDiagnoseDateiOeffnen, "Öffnen Sie die Diagnosedatei um sie zu bearbeiten")
        Me.btnDiagnoseDateiOeffnen.UseVisualStyleBackColor = True
        '
        'clbDiagnoseGruppe
        '
        Me.clbDiagnoseGruppe.Enabled = False
        Me.clbDiagnoseGruppe.FormattingEnabled = True
        Me.clbDiagnoseGruppe.Location = New System.Drawing.Point(136, 252)
        Me.clbDiagnoseGruppe.Name = "clbDiagnoseGruppe"
        Me.clbDiagnoseGruppe.Size = New System.Drawing.Size(238, 274)
        Me.clbDiagnoseGruppe.TabIndex = 10
        Me.tt_diagnosen.SetToolTip(Me.clbDiagnoseGruppe, "Der ausgewählten Diagnose zugeordnete Diagnosegruppen")
        '
        'txtChecklisteDateiname
        '
        Me.txtChecklisteDateiname.Enabled = False
        Me.txtChecklisteDateiname.Location = New System.Drawing.Point(136, 149)
        Me.txtChecklisteDateiname.Name = "txtChecklisteDateiname"
        Me.txtChecklisteDateiname.Size = New System.Drawing.Size(238, 23)
        Me.txtChecklisteDateiname.TabIndex = 8
        Me.tt_diagnosen.SetToolTip(Me.txtChecklisteDateiname, "Dateiname der Checklistendatei")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 15)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Dateiname Checkliste"
        '
        'btnChecklisteDateiSuchen
        '
        Me.btnChecklisteDateiSuchen.Location = New System.Drawing.Point(136, 178)
        Me.btnChecklisteDateiSuchen.Name = "btnChecklisteDateiSuchen"
        Me.btnChecklisteDateiSuchen.Size = New System.Drawing.Size(116, 41)
        Me.btnChecklisteDateiSuchen.TabIndex = 9
        Me.btnChecklisteDateiSuchen.Text = "Checklisten-Datei zuordnen"
        Me.tt_diagnosen.SetToolTip(Me.btnChecklisteDateiSuchen, "Ordnen Sie der Diagnose eine Checklistendatei zu")
        Me.btnChecklisteDateiSuchen.UseVisualStyleBackColor = True
        '
        'txtDiagnoseDateiname
        '
        Me.txtDiagnoseDateiname.Enabled = False
        Me.txtDiagnoseDateiname.Location = New System.Drawing.Point(136, 58)
        Me.txtDiagnoseDateiname.Name = "txtDiagnoseDateiname"
        Me.txtDiagnoseDateiname.Size = New System.Drawing.Size(238, 23)
        Me.txtDiagnoseDateiname.TabIndex = 6
        Me.tt_diagnosen.SetToolTip(Me.txtDiagnoseDateiname, "Dateiname der Diagnosedatei")
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Enabled = False
        Me.txtBezeichnung.Location = New System.Drawing.Point(136, 29)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.Size = New System.Drawing.Size(238, 23)
        Me.txtBezeichnung.TabIndex = 5
        Me.tt_diagnosen.SetToolTip(Me.txtBezeichnung, "Bezeichnung der Diagnose, unter der sie im Programm auftaucht")
        '
        'lblDateiname
        '
        Me.lblDateiname.AutoSize = True
        Me.lblDateiname.Location = New System.Drawing.Point(12, 61)
        Me.lblDateiname.Name = "lblDateiname"
        Me.lblDateiname.Size = New System.Drawing.Size(116, 15)
        Me.lblDateiname.TabIndex = 25
        Me.lblDateiname.Text = "Dateiname Diagnose"
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.Location = New System.Drawing.Point(142, 630)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(110, 23)
        Me.btnAbbrechen.TabIndex = 12
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.tt_diagnosen.SetToolTip(Me.btnAbbrechen, "Verwerfen der Änderungen an der aktuellen Diagnose")
        Me.btnAbbrechen.UseVisualStyleBackColor = True
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.AutoSize = True
        Me.lblBezeichnung.Location = New System.Drawing.Point(12, 32)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(75, 15)
        Me.lblBezeichnung.TabIndex = 26
        Me.lblBezeichnung.Text = "Bezeichnung"
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Location = New System.Drawing.Point(18, 630)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(110, 23)
        Me.btnSpeichern.TabIndex = 11
        Me.btnSpeichern.Text = "Speichern"
        Me.tt_diagnosen.SetToolTip(Me.btnSpeichern, "Speichern der aktuellen Diagnose")
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'btnDiagnoseDateiSuchen
        '
        Me.btnDiagnoseDateiSuchen.Location = New System.Drawing.Point(136, 87)
        Me.btnDiagnoseDateiSuchen.Name = "btnDiagnoseDateiSuchen"
        Me.btnDiagnoseDateiSuchen.Size = New System.Drawing.Size(116, 42)
        Me.btnDiagnoseDateiSuchen.TabIndex = 7
        Me.btnDiagnoseDateiSuchen.Text = "Diagnose-Datei zuordnen"
        Me.tt_diagnosen.SetToolTip(Me.btnDiagnoseDateiSuchen, "Ordnen Sie der Diagnose eine Diagnosedatei zu")
        Me.btnDiagnoseDateiSuchen.UseVisualStyleBackColor = True
        '
        'txtSuchbegriffe
        '
        Me.txtSuchbegriffe.Enabled = False
        Me.txtSuchbegriffe.Location = New System.Drawing.Point(136, 532)
        Me.txtSuchbegriffe.Multiline = True
        Me.txtSuchbegriffe.Name = "txtSuchbegriffe"
        Me.txtSuchbegriffe.Size = New System.Drawing.Size(238, 92)
        Me.txtSuchbegriffe.TabIndex = 34
        Me.tt_diagnosen.SetToolTip(Me.txtSuchbegriffe, "Dateiname der Checklistendatei")
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 535)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 49)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Suchbegriffe, die der Diagnose zugeordnet werden sollen:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 252)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 34)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Zuordnung Diagnose zu Diagnosegruppe"
        '
        'frmDiagnose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(458, 819)
        Me.Controls.Add(Me.grpDetails)
        Me.Controls.Add(Me.grpAuswahl)
        Me.Controls.Add(Me.btnSchliessen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiagnose"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diagnosen bearbeiten"
        Me.grpAuswahl.ResumeLayout(False)
        Me.grpAuswahl.PerformLayout()
        Me.grpDetails.ResumeLayout(False)
        Me.grpDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSchliessen As Button
    Friend WithEvents grpAuswahl As GroupBox
    Friend WithEvents comDiagnose As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnNeu As Button
    Friend WithEvents btnBearbeiten As Button
    Friend WithEvents btnLoeschen As Button
    Friend WithEvents grpDetails As GroupBox
    Friend WithEvents txtDiagnoseDateiname As TextBox
    Friend WithEvents txtBezeichnung As TextBox
    Friend WithEvents lblDateiname As Label
    Friend WithEvents btnAbbrechen As Button
    Friend WithEvents lblBezeichnung As Label
    Friend WithEvents btnSpeichern As Button
    Friend WithEvents btnDiagnoseDateiSuchen As Button
    Friend WithEvents txtChecklisteDateiname As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnChecklisteDateiSuchen As Button
    Friend WithEvents clbDiagnoseGruppe As CheckedListBox
    Friend WithEvents btnChecklisteDateiOeffnen As Button
    Friend WithEvents btnDiagnoseDateiOeffnen As Button
    Friend WithEvents tt_diagnosen As ToolTip
    Friend WithEvents txtSuchbegriffe As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
End Class
