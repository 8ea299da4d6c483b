Partial Class frmParagraph14
    Inherits System.Windows.Forms.Form

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParagraph14))
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tt_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tabp_weiteregrundlagen = New System.Windows.Forms.TabPage()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.comKonsumart = New System.Windows.Forms.ComboBox()
        Me.cbxEmpfehlungen = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbxSpeziallabor = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cbxHaarprobe = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxUrinprobe = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbxNichtBewerteteDiagnosen = New System.Windows.Forms.CheckBox()
        Me.cbxNachforderungen = New System.Windows.Forms.CheckBox()
        Me.cbxWeitereBefunde = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.tabp_untersuchungsbefunde = New System.Windows.Forms.TabPage()
        Me.txtBMI = New System.Windows.Forms.TextBox()
        Me.txtKlientenBlutdruckDiastolisch = New System.Windows.Forms.TextBox()
        Me.txtKlientenBlutdruckSystolisch = New System.Windows.Forms.TextBox()
        Me.txtKlientenPuls = New System.Windows.Forms.TextBox()
        Me.txtKlientenGroesse = New System.Windows.Forms.TextBox()
        Me.txtKlientenGewicht = New System.Windows.Forms.TextBox()
        Me.txtKlientenAlter = New System.Windows.Forms.TextBox()
        Me.comRegelmaessigkeitPuls = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblBMI = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.comErnaehrungszustand = New System.Windows.Forms.ComboBox()
        Me.comAllgemeinzustand = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.tabp_allgemeineexploration = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxAngeblicheAbstinenz = New System.Windows.Forms.CheckBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txt_leber_text = New System.Windows.Forms.TextBox()
        Me.txt_vegetativum_text = New System.Windows.Forms.TextBox()
        Me.txt_muskelreflexe_text = New System.Windows.Forms.TextBox()
        Me.txt_extremitaeten_text = New System.Windows.Forms.TextBox()
        Me.txt_herzlunge_text = New System.Windows.Forms.TextBox()
        Me.cbx_nervensystem = New System.Windows.Forms.CheckBox()
        Me.cbx_extremitaeten = New System.Windows.Forms.CheckBox()
        Me.cbx_leber = New System.Windows.Forms.CheckBox()
        Me.cbx_herzlunge = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.comKooperation = New System.Windows.Forms.ComboBox()
        Me.cbxDauermedikation = New System.Windows.Forms.CheckBox()
        Me.tabp_eignungsbedenken = New System.Windows.Forms.TabPage()
        Me.cbxSonstigePsychoaktiveStoffe = New System.Windows.Forms.CheckBox()
        Me.cbxNeuePsychoaktiveSubstanzen = New System.Windows.Forms.CheckBox()
        Me.cbxCannabis = New System.Windows.Forms.CheckBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.tabp_bedenkenfragestellung = New System.Windows.Forms.TabPage()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtMitgeteilteSachlage = New System.Windows.Forms.TextBox()
        Me.txtGutachterlicheFragestellung = New System.Windows.Forms.TextBox()
        Me.lbl_gutachterlichefragestellung = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabp_klientendaten = New System.Windows.Forms.TabPage()
        Me.cbxFahrgastBefoerderung = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_strasse = New System.Windows.Forms.Label()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.txtKlientenNummer = New System.Windows.Forms.TextBox()
        Me.txtFahrerlaubnisKlassenSonstige = New System.Windows.Forms.TextBox()
        Me.txtGeburtsdatum = New System.Windows.Forms.TextBox()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.txtPLZ = New System.Windows.Forms.TextBox()
        Me.txtNachname = New System.Windows.Forms.TextBox()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lbl_klientennummer = New System.Windows.Forms.Label()
        Me.lblFahrerlaubnisKlassen = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.clbFahrerlaubnisKlassen = New System.Windows.Forms.CheckedListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.comInhaberBewerber = New System.Windows.Forms.ComboBox()
        Me.lbl_anrede = New System.Windows.Forms.Label()
        Me.lblGeschlecht = New System.Windows.Forms.Label()
        Me.comAnrede = New System.Windows.Forms.ComboBox()
        Me.lbl_geburtsdatum = New System.Windows.Forms.Label()
        Me.lbl_plz_ort = New System.Windows.Forms.Label()
        Me.lbl_nachname = New System.Windows.Forms.Label()
        Me.lbl_vorname = New System.Windows.Forms.Label()
        Me.tabp_gutachtenallgemein = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.comVorlage = New System.Windows.Forms.ComboBox()
        Me.cbxNachtraeglicherBefundeingang = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lbl_dateiname = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDatumAerztlicheBegutachtung = New System.Windows.Forms.TextBox()
        Me.lbl_gutachtenveranlasser = New System.Windows.Forms.Label()
        Me.comGutachtenVeranlasser = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.comBegutachtendeStelle = New System.Windows.Forms.ComboBox()
        Me.tabcHaupt = New System.Windows.Forms.TabControl()
        Me.tabp_gutachten_erstellen = New System.Windows.Forms.TabPage()
        Me.btnGutachtenErstellen = New System.Windows.Forms.Button()
        Me.tabp_weiteregrundlagen.SuspendLayout()
        Me.tabp_untersuchungsbefunde.SuspendLayout()
        Me.tabp_allgemeineexploration.SuspendLayout()
        Me.tabp_eignungsbedenken.SuspendLayout()
        Me.tabp_bedenkenfragestellung.SuspendLayout()
        Me.tabp_klientendaten.SuspendLayout()
        Me.tabp_gutachtenallgemein.SuspendLayout()
        Me.tabcHaupt.SuspendLayout()
        Me.tabp_gutachten_erstellen.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabp_weiteregrundlagen
        '
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label18)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.comKonsumart)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxEmpfehlungen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label14)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxSpeziallabor)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label5)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxHaarprobe)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label3)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxUrinprobe)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label1)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNichtBewerteteDiagnosen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNachforderungen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxWeitereBefunde)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label44)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label41)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label34)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label33)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label60)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label55)
        Me.tabp_weiteregrundlagen.Location = New System.Drawing.Point(4, 72)
        Me.tabp_weiteregrundlagen.Name = "tabp_weiteregrundlagen"
        Me.tabp_weiteregrundlagen.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_weiteregrundlagen.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_weiteregrundlagen.TabIndex = 9
        Me.tabp_weiteregrundlagen.Text = "weitere Grundlagen"
        Me.tabp_weiteregrundlagen.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Label18.Location = New System.Drawing.Point(24, 291)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(65, 15)
        Me.Label18.TabIndex = 139
        Me.Label18.Text = "Konsumart"
        '
        'comKonsumart
        '
        Me.comKonsumart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comKonsumart.FormattingEnabled = True
        Me.comKonsumart.Location = New System.Drawing.Point(24, 309)
        Me.comKonsumart.Name = "comKonsumart"
        Me.comKonsumart.Size = New System.Drawing.Size(261, 23)
        Me.comKonsumart.Sorted = True
        Me.comKonsumart.TabIndex = 138
        '
        'cbxEmpfehlungen
        '
        Me.cbxEmpfehlungen.AutoSize = True
        Me.cbxEmpfehlungen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxEmpfehlungen.Location = New System.Drawing.Point(185, 351)
        Me.cbxEmpfehlungen.Name = "cbxEmpfehlungen"
        Me.cbxEmpfehlungen.Size = New System.Drawing.Size(15, 14)
        Me.cbxEmpfehlungen.TabIndex = 136
        Me.cbxEmpfehlungen.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(24, 351)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 15)
        Me.Label14.TabIndex = 137
        Me.Label14.Text = "Empfehlungen"
        '
        'cbxSpeziallabor
        '
        Me.cbxSpeziallabor.AutoSize = True
        Me.cbxSpeziallabor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxSpeziallabor.Location = New System.Drawing.Point(185, 174)
        Me.cbxSpeziallabor.Name = "cbxSpeziallabor"
        Me.cbxSpeziallabor.Size = New System.Drawing.Size(15, 14)
        Me.cbxSpeziallabor.TabIndex = 130
        Me.cbxSpeziallabor.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 174)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 15)
        Me.Label5.TabIndex = 131
        Me.Label5.Text = "Speziallabor"
        '
        'cbxHaarprobe
        '
        Me.cbxHaarprobe.AutoSize = True
        Me.cbxHaarprobe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxHaarprobe.Location = New System.Drawing.Point(185, 147)
        Me.cbxHaarprobe.Name = "cbxHaarprobe"
        Me.cbxHaarprobe.Size = New System.Drawing.Size(15, 14)
        Me.cbxHaarprobe.TabIndex = 128
        Me.cbxHaarprobe.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 147)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 15)
        Me.Label3.TabIndex = 129
        Me.Label3.Text = "Haarprobe"
        '
        'cbxUrinprobe
        '
        Me.cbxUrinprobe.AutoSize = True
        Me.cbxUrinprobe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxUrinprobe.Location = New System.Drawing.Point(185, 118)
        Me.cbxUrinprobe.Name = "cbxUrinprobe"
        Me.cbxUrinprobe.Size = New System.Drawing.Size(15, 14)
        Me.cbxUrinprobe.TabIndex = 126
        Me.cbxUrinprobe.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 116)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 15)
        Me.Label1.TabIndex = 127
        Me.Label1.Text = "Urinprobe"
        '
        'cbxNichtBewerteteDiagnosen
        '
        Me.cbxNichtBewerteteDiagnosen.AutoSize = True
        Me.cbxNichtBewerteteDiagnosen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxNichtBewerteteDiagnosen.Location = New System.Drawing.Point(185, 248)
        Me.cbxNichtBewerteteDiagnosen.Name = "cbxNichtBewerteteDiagnosen"
        Me.cbxNichtBewerteteDiagnosen.Size = New System.Drawing.Size(15, 14)
        Me.cbxNichtBewerteteDiagnosen.TabIndex = 15
        Me.cbxNichtBewerteteDiagnosen.UseVisualStyleBackColor = True
        '
        'cbxNachforderungen
        '
        Me.cbxNachforderungen.AutoSize = True
        Me.cbxNachforderungen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxNachforderungen.Location = New System.Drawing.Point(185, 90)
        Me.cbxNachforderungen.Name = "cbxNachforderungen"
        Me.cbxNachforderungen.Size = New System.Drawing.Size(15, 14)
        Me.cbxNachforderungen.TabIndex = 8
        Me.cbxNachforderungen.UseVisualStyleBackColor = True
        '
        'cbxWeitereBefunde
        '
        Me.cbxWeitereBefunde.AutoSize = True
        Me.cbxWeitereBefunde.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxWeitereBefunde.Location = New System.Drawing.Point(185, 61)
        Me.cbxWeitereBefunde.Name = "cbxWeitereBefunde"
        Me.cbxWeitereBefunde.Size = New System.Drawing.Size(15, 14)
        Me.cbxWeitereBefunde.TabIndex = 7
        Me.cbxWeitereBefunde.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label44.Location = New System.Drawing.Point(24, 223)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(129, 15)
        Me.Label44.TabIndex = 125
        Me.Label44.Text = "zur Befundwürdigung"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label41.Location = New System.Drawing.Point(24, 35)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(102, 15)
        Me.Label41.TabIndex = 124
        Me.Label41.Text = "zu den Befunden"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(24, 247)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(125, 35)
        Me.Label34.TabIndex = 119
        Me.Label34.Text = "nicht bewertete Diagnosen"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(24, 89)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(101, 15)
        Me.Label33.TabIndex = 117
        Me.Label33.Text = "Nachforderungen"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(24, 60)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(92, 15)
        Me.Label60.TabIndex = 105
        Me.Label60.Text = "weitere Befunde"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label55.Location = New System.Drawing.Point(6, 3)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(150, 20)
        Me.Label55.TabIndex = 100
        Me.Label55.Text = "Weitere Grundlagen"
        '
        'tabp_untersuchungsbefunde
        '
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtBMI)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenBlutdruckDiastolisch)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenBlutdruckSystolisch)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenPuls)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenGroesse)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenGewicht)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.txtKlientenAlter)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.comRegelmaessigkeitPuls)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label43)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label31)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label32)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.lblBMI)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label29)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label30)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label27)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label28)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label40)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label39)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label38)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label37)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.comErnaehrungszustand)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.comAllgemeinzustand)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label26)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label25)
        Me.tabp_untersuchungsbefunde.Controls.Add(Me.Label54)
        Me.tabp_untersuchungsbefunde.Location = New System.Drawing.Point(4, 72)
        Me.tabp_untersuchungsbefunde.Name = "tabp_untersuchungsbefunde"
        Me.tabp_untersuchungsbefunde.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_untersuchungsbefunde.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_untersuchungsbefunde.TabIndex = 8
        Me.tabp_untersuchungsbefunde.Text = "Körperliche Untersuchungsbefunde"
        Me.tabp_untersuchungsbefunde.UseVisualStyleBackColor = True
        '
        'txtBMI
        '
        Me.txtBMI.Enabled = False
        Me.txtBMI.Location = New System.Drawing.Point(139, 201)
        Me.txtBMI.Name = "txtBMI"
        Me.txtBMI.Size = New System.Drawing.Size(39, 23)
        Me.txtBMI.TabIndex = 6
        '
        'txtKlientenBlutdruckDiastolisch
        '
        Me.txtKlientenBlutdruckDiastolisch.Location = New System.Drawing.Point(139, 259)
        Me.txtKlientenBlutdruckDiastolisch.Name = "txtKlientenBlutdruckDiastolisch"
        Me.txtKlientenBlutdruckDiastolisch.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenBlutdruckDiastolisch.TabIndex = 8
        '
        'txtKlientenBlutdruckSystolisch
        '
        Me.txtKlientenBlutdruckSystolisch.Location = New System.Drawing.Point(139, 230)
        Me.txtKlientenBlutdruckSystolisch.Name = "txtKlientenBlutdruckSystolisch"
        Me.txtKlientenBlutdruckSystolisch.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenBlutdruckSystolisch.TabIndex = 7
        '
        'txtKlientenPuls
        '
        Me.txtKlientenPuls.Location = New System.Drawing.Point(139, 288)
        Me.txtKlientenPuls.Name = "txtKlientenPuls"
        Me.txtKlientenPuls.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenPuls.TabIndex = 9
        '
        'txtKlientenGroesse
        '
        Me.txtKlientenGroesse.Location = New System.Drawing.Point(140, 177)
        Me.txtKlientenGroesse.Name = "txtKlientenGroesse"
        Me.txtKlientenGroesse.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenGroesse.TabIndex = 5
        '
        'txtKlientenGewicht
        '
        Me.txtKlientenGewicht.Location = New System.Drawing.Point(140, 148)
        Me.txtKlientenGewicht.Name = "txtKlientenGewicht"
        Me.txtKlientenGewicht.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenGewicht.TabIndex = 4
        '
        'txtKlientenAlter
        '
        Me.txtKlientenAlter.Location = New System.Drawing.Point(140, 36)
        Me.txtKlientenAlter.Name = "txtKlientenAlter"
        Me.txtKlientenAlter.Size = New System.Drawing.Size(39, 23)
        Me.txtKlientenAlter.TabIndex = 1
        '
        'comRegelmaessigkeitPuls
        '
        Me.comRegelmaessigkeitPuls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comRegelmaessigkeitPuls.FormattingEnabled = True
        Me.comRegelmaessigkeitPuls.Location = New System.Drawing.Point(184, 288)
        Me.comRegelmaessigkeitPuls.Name = "comRegelmaessigkeitPuls"
        Me.comRegelmaessigkeitPuls.Size = New System.Drawing.Size(101, 23)
        Me.comRegelmaessigkeitPuls.TabIndex = 10
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(13, 291)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(29, 15)
        Me.Label43.TabIndex = 184
        Me.Label43.Text = "Puls"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(13, 264)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(117, 15)
        Me.Label31.TabIndex = 183
        Me.Label31.Text = "Blutdruck diastolisch"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(13, 233)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(112, 15)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Blutdruck systolisch"
        '
        'lblBMI
        '
        Me.lblBMI.Location = New System.Drawing.Point(13, 204)
        Me.lblBMI.Name = "lblBMI"
        Me.lblBMI.Size = New System.Drawing.Size(39, 23)
        Me.lblBMI.TabIndex = 177
        Me.lblBMI.Text = "BMI"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(185, 180)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(24, 15)
        Me.Label29.TabIndex = 176
        Me.Label29.Text = "cm"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(13, 180)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(115, 15)
        Me.Label30.TabIndex = 175
        Me.Label30.Text = "Klientenkörpergröße"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(185, 151)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(20, 15)
        Me.Label27.TabIndex = 174
        Me.Label27.Text = "kg"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 151)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(92, 15)
        Me.Label28.TabIndex = 173
        Me.Label28.Text = "Klientengewicht"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 110)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(17, 15)
        Me.Label40.TabIndex = 170
        Me.Label40.Text = "in"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(13, 81)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(17, 15)
        Me.Label39.TabIndex = 169
        Me.Label39.Text = "in"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(151, 115)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(108, 15)
        Me.Label38.TabIndex = 168
        Me.Label38.Text = "Ernährungszustand"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(151, 81)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(102, 15)
        Me.Label37.TabIndex = 167
        Me.Label37.Text = "Allgemeinzustand"
        '
        'comErnaehrungszustand
        '
        Me.comErnaehrungszustand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comErnaehrungszustand.FormattingEnabled = True
        Me.comErnaehrungszustand.Location = New System.Drawing.Point(36, 107)
        Me.comErnaehrungszustand.Name = "comErnaehrungszustand"
        Me.comErnaehrungszustand.Size = New System.Drawing.Size(109, 23)
        Me.comErnaehrungszustand.TabIndex = 3
        '
        'comAllgemeinzustand
        '
        Me.comAllgemeinzustand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comAllgemeinzustand.FormattingEnabled = True
        Me.comAllgemeinzustand.Location = New System.Drawing.Point(36, 78)
        Me.comAllgemeinzustand.Name = "comAllgemeinzustand"
        Me.comAllgemeinzustand.Size = New System.Drawing.Size(109, 23)
        Me.comAllgemeinzustand.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(194, 39)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(34, 15)
        Me.Label26.TabIndex = 138
        Me.Label26.Text = "Jahre"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 39)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 15)
        Me.Label25.TabIndex = 137
        Me.Label25.Text = "Klientenalter"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label54.Location = New System.Drawing.Point(6, 3)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(257, 20)
        Me.Label54.TabIndex = 99
        Me.Label54.Text = "Körperliche Untersuchungsbefunde"
        '
        'tabp_allgemeineexploration
        '
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label2)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxAngeblicheAbstinenz)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label64)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_leber_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_vegetativum_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_muskelreflexe_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_extremitaeten_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_herzlunge_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_nervensystem)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_extremitaeten)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_leber)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_herzlunge)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label8)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label35)
        Me.tabp_allgemeineexploration.Controls.Add(Me.comKooperation)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxDauermedikation)
        Me.tabp_allgemeineexploration.Location = New System.Drawing.Point(4, 72)
        Me.tabp_allgemeineexploration.Name = "tabp_allgemeineexploration"
        Me.tabp_allgemeineexploration.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_allgemeineexploration.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_allgemeineexploration.TabIndex = 2
        Me.tabp_allgemeineexploration.Text = "Allgemeine Exploration"
        Me.tabp_allgemeineexploration.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 15)
        Me.Label2.TabIndex = 126
        Me.Label2.Text = "Abstinenzbehauptung"
        '
        'cbxAngeblicheAbstinenz
        '
        Me.cbxAngeblicheAbstinenz.AutoSize = True
        Me.cbxAngeblicheAbstinenz.Location = New System.Drawing.Point(192, 105)
        Me.cbxAngeblicheAbstinenz.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbxAngeblicheAbstinenz.Name = "cbxAngeblicheAbstinenz"
        Me.cbxAngeblicheAbstinenz.Size = New System.Drawing.Size(15, 14)
        Me.cbxAngeblicheAbstinenz.TabIndex = 5
        Me.cbxAngeblicheAbstinenz.UseVisualStyleBackColor = True
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(10, 132)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(98, 15)
        Me.Label64.TabIndex = 124
        Me.Label64.Text = "Dauermedikation"
        '
        'txt_leber_text
        '
        Me.txt_leber_text.Enabled = False
        Me.txt_leber_text.Location = New System.Drawing.Point(1336, 44)
        Me.txt_leber_text.Name = "txt_leber_text"
        Me.txt_leber_text.Size = New System.Drawing.Size(221, 23)
        Me.txt_leber_text.TabIndex = 118
        '
        'txt_vegetativum_text
        '
        Me.txt_vegetativum_text.Enabled = False
        Me.txt_vegetativum_text.Location = New System.Drawing.Point(1336, 139)
        Me.txt_vegetativum_text.Name = "txt_vegetativum_text"
        Me.txt_vegetativum_text.Size = New System.Drawing.Size(221, 23)
        Me.txt_vegetativum_text.TabIndex = 115
        '
        'txt_muskelreflexe_text
        '
        Me.txt_muskelreflexe_text.Enabled = False
        Me.txt_muskelreflexe_text.Location = New System.Drawing.Point(1336, 107)
        Me.txt_muskelreflexe_text.Name = "txt_muskelreflexe_text"
        Me.txt_muskelreflexe_text.Size = New System.Drawing.Size(221, 23)
        Me.txt_muskelreflexe_text.TabIndex = 93
        '
        'txt_extremitaeten_text
        '
        Me.txt_extremitaeten_text.Enabled = False
        Me.txt_extremitaeten_text.Location = New System.Drawing.Point(1336, 78)
        Me.txt_extremitaeten_text.Name = "txt_extremitaeten_text"
        Me.txt_extremitaeten_text.Size = New System.Drawing.Size(221, 23)
        Me.txt_extremitaeten_text.TabIndex = 91
        '
        'txt_herzlunge_text
        '
        Me.txt_herzlunge_text.Enabled = False
        Me.txt_herzlunge_text.Location = New System.Drawing.Point(1336, 15)
        Me.txt_herzlunge_text.Name = "txt_herzlunge_text"
        Me.txt_herzlunge_text.Size = New System.Drawing.Size(221, 23)
        Me.txt_herzlunge_text.TabIndex = 77
        '
        'cbx_nervensystem
        '
        Me.cbx_nervensystem.AutoSize = True
        Me.cbx_nervensystem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_nervensystem.Location = New System.Drawing.Point(1325, 747)
        Me.cbx_nervensystem.Name = "cbx_nervensystem"
        Me.cbx_nervensystem.Size = New System.Drawing.Size(223, 19)
        Me.cbx_nervensystem.TabIndex = 92
        Me.cbx_nervensystem.Text = "Muskelreflexe seitengleich auslösbar?"
        Me.cbx_nervensystem.UseVisualStyleBackColor = True
        '
        'cbx_extremitaeten
        '
        Me.cbx_extremitaeten.AutoSize = True
        Me.cbx_extremitaeten.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_extremitaeten.Location = New System.Drawing.Point(1336, 772)
        Me.cbx_extremitaeten.Name = "cbx_extremitaeten"
        Me.cbx_extremitaeten.Size = New System.Drawing.Size(239, 19)
        Me.cbx_extremitaeten.TabIndex = 90
        Me.cbx_extremitaeten.Text = "Funktionseinschränkungen Extremitäten"
        Me.cbx_extremitaeten.UseVisualStyleBackColor = True
        '
        'cbx_leber
        '
        Me.cbx_leber.AutoSize = True
        Me.cbx_leber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_leber.Location = New System.Drawing.Point(1336, 693)
        Me.cbx_leber.Name = "cbx_leber"
        Me.cbx_leber.Size = New System.Drawing.Size(157, 19)
        Me.cbx_leber.TabIndex = 89
        Me.cbx_leber.Text = "Leber vergrößert tastbar?"
        Me.cbx_leber.UseVisualStyleBackColor = True
        '
        'cbx_herzlunge
        '
        Me.cbx_herzlunge.AutoSize = True
        Me.cbx_herzlunge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_herzlunge.Location = New System.Drawing.Point(1336, 797)
        Me.cbx_herzlunge.Name = "cbx_herzlunge"
        Me.cbx_herzlunge.Size = New System.Drawing.Size(145, 19)
        Me.cbx_herzlunge.TabIndex = 88
        Me.cbx_herzlunge.Text = "Herz / Lunge auffällig?"
        Me.cbx_herzlunge.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label8.Location = New System.Drawing.Point(6, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 20)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "Allgemeine Exploration"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Label35.Location = New System.Drawing.Point(10, 52)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(72, 15)
        Me.Label35.TabIndex = 53
        Me.Label35.Text = "Kooperation"
        '
        'comKooperation
        '
        Me.comKooperation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comKooperation.FormattingEnabled = True
        Me.comKooperation.Location = New System.Drawing.Point(10, 70)
        Me.comKooperation.Name = "comKooperation"
        Me.comKooperation.Size = New System.Drawing.Size(221, 23)
        Me.comKooperation.Sorted = True
        Me.comKooperation.TabIndex = 4
        '
        'cbxDauermedikation
        '
        Me.cbxDauermedikation.AutoSize = True
        Me.cbxDauermedikation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxDauermedikation.Location = New System.Drawing.Point(192, 134)
        Me.cbxDauermedikation.Name = "cbxDauermedikation"
        Me.cbxDauermedikation.Size = New System.Drawing.Size(15, 14)
        Me.cbxDauermedikation.TabIndex = 6
        Me.cbxDauermedikation.UseVisualStyleBackColor = True
        '
        'tabp_eignungsbedenken
        '
        Me.tabp_eignungsbedenken.Controls.Add(Me.cbxSonstigePsychoaktiveStoffe)
        Me.tabp_eignungsbedenken.Controls.Add(Me.cbxNeuePsychoaktiveSubstanzen)
        Me.tabp_eignungsbedenken.Controls.Add(Me.cbxCannabis)
        Me.tabp_eignungsbedenken.Controls.Add(Me.Label50)
        Me.tabp_eignungsbedenken.Location = New System.Drawing.Point(4, 72)
        Me.tabp_eignungsbedenken.Name = "tabp_eignungsbedenken"
        Me.tabp_eignungsbedenken.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_eignungsbedenken.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_eignungsbedenken.TabIndex = 6
        Me.tabp_eignungsbedenken.Text = "Eignungsbedenken"
        Me.tabp_eignungsbedenken.UseVisualStyleBackColor = True
        '
        'cbxSonstigePsychoaktiveStoffe
        '
        Me.cbxSonstigePsychoaktiveStoffe.AutoSize = True
        Me.cbxSonstigePsychoaktiveStoffe.Location = New System.Drawing.Point(16, 94)
        Me.cbxSonstigePsychoaktiveStoffe.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbxSonstigePsychoaktiveStoffe.Name = "cbxSonstigePsychoaktiveStoffe"
        Me.cbxSonstigePsychoaktiveStoffe.Size = New System.Drawing.Size(176, 19)
        Me.cbxSonstigePsychoaktiveStoffe.TabIndex = 95
        Me.cbxSonstigePsychoaktiveStoffe.Text = "sonstige psychoaktive Stoffe"
        Me.cbxSonstigePsychoaktiveStoffe.UseVisualStyleBackColor = True
        '
        'cbxNeuePsychoaktiveSubstanzen
        '
        Me.cbxNeuePsychoaktiveSubstanzen.AutoSize = True
        Me.cbxNeuePsychoaktiveSubstanzen.Location = New System.Drawing.Point(16, 72)
        Me.cbxNeuePsychoaktiveSubstanzen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbxNeuePsychoaktiveSubstanzen.Name = "cbxNeuePsychoaktiveSubstanzen"
        Me.cbxNeuePsychoaktiveSubstanzen.Size = New System.Drawing.Size(48, 19)
        Me.cbxNeuePsychoaktiveSubstanzen.TabIndex = 94
        Me.cbxNeuePsychoaktiveSubstanzen.Text = "NPS"
        Me.cbxNeuePsychoaktiveSubstanzen.UseVisualStyleBackColor = True
        '
        'cbxCannabis
        '
        Me.cbxCannabis.AutoSize = True
        Me.cbxCannabis.Location = New System.Drawing.Point(16, 50)
        Me.cbxCannabis.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbxCannabis.Name = "cbxCannabis"
        Me.cbxCannabis.Size = New System.Drawing.Size(75, 19)
        Me.cbxCannabis.TabIndex = 93
        Me.cbxCannabis.Text = "Cannabis"
        Me.cbxCannabis.UseVisualStyleBackColor = True
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label50.Location = New System.Drawing.Point(16, 14)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(141, 20)
        Me.Label50.TabIndex = 91
        Me.Label50.Text = "Eignungsbedenken"
        '
        'tabp_bedenkenfragestellung
        '
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.Label51)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.txtMitgeteilteSachlage)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.txtGutachterlicheFragestellung)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.lbl_gutachterlichefragestellung)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.Label6)
        Me.tabp_bedenkenfragestellung.Location = New System.Drawing.Point(4, 72)
        Me.tabp_bedenkenfragestellung.Name = "tabp_bedenkenfragestellung"
        Me.tabp_bedenkenfragestellung.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_bedenkenfragestellung.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_bedenkenfragestellung.TabIndex = 0
        Me.tabp_bedenkenfragestellung.Text = "Sachlage, Fragestellung"
        Me.tabp_bedenkenfragestellung.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(7, 42)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(114, 15)
        Me.Label51.TabIndex = 95
        Me.Label51.Text = "mitgeteilte Sachlage"
        '
        'txtMitgeteilteSachlage
        '
        Me.txtMitgeteilteSachlage.Location = New System.Drawing.Point(7, 60)
        Me.txtMitgeteilteSachlage.Multiline = True
        Me.txtMitgeteilteSachlage.Name = "txtMitgeteilteSachlage"
        Me.txtMitgeteilteSachlage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMitgeteilteSachlage.Size = New System.Drawing.Size(979, 199)
        Me.txtMitgeteilteSachlage.TabIndex = 1
        '
        'txtGutachterlicheFragestellung
        '
        Me.txtGutachterlicheFragestellung.Location = New System.Drawing.Point(7, 327)
        Me.txtGutachterlicheFragestellung.Multiline = True
        Me.txtGutachterlicheFragestellung.Name = "txtGutachterlicheFragestellung"
        Me.txtGutachterlicheFragestellung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtGutachterlicheFragestellung.Size = New System.Drawing.Size(979, 168)
        Me.txtGutachterlicheFragestellung.TabIndex = 2
        '
        'lbl_gutachterlichefragestellung
        '
        Me.lbl_gutachterlichefragestellung.AutoSize = True
        Me.lbl_gutachterlichefragestellung.Location = New System.Drawing.Point(7, 294)
        Me.lbl_gutachterlichefragestellung.Name = "lbl_gutachterlichefragestellung"
        Me.lbl_gutachterlichefragestellung.Size = New System.Drawing.Size(158, 15)
        Me.lbl_gutachterlichefragestellung.TabIndex = 92
        Me.lbl_gutachterlichefragestellung.Text = "Gutachterliche Fragestellung"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label6.Location = New System.Drawing.Point(6, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(181, 20)
        Me.Label6.TabIndex = 90
        Me.Label6.Text = "Bedenken, Fragestellung"
        '
        'tabp_klientendaten
        '
        Me.tabp_klientendaten.Controls.Add(Me.cbxFahrgastBefoerderung)
        Me.tabp_klientendaten.Controls.Add(Me.Label7)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_strasse)
        Me.tabp_klientendaten.Controls.Add(Me.txtStrasse)
        Me.tabp_klientendaten.Controls.Add(Me.txtKlientenNummer)
        Me.tabp_klientendaten.Controls.Add(Me.txtFahrerlaubnisKlassenSonstige)
        Me.tabp_klientendaten.Controls.Add(Me.txtGeburtsdatum)
        Me.tabp_klientendaten.Controls.Add(Me.txtOrt)
        Me.tabp_klientendaten.Controls.Add(Me.txtPLZ)
        Me.tabp_klientendaten.Controls.Add(Me.txtNachname)
        Me.tabp_klientendaten.Controls.Add(Me.txtVorname)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_klientennummer)
        Me.tabp_klientendaten.Controls.Add(Me.lblFahrerlaubnisKlassen)
        Me.tabp_klientendaten.Controls.Add(Me.Label12)
        Me.tabp_klientendaten.Controls.Add(Me.clbFahrerlaubnisKlassen)
        Me.tabp_klientendaten.Controls.Add(Me.Label13)
        Me.tabp_klientendaten.Controls.Add(Me.comInhaberBewerber)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_anrede)
        Me.tabp_klientendaten.Controls.Add(Me.lblGeschlecht)
        Me.tabp_klientendaten.Controls.Add(Me.comAnrede)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_geburtsdatum)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_plz_ort)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_nachname)
        Me.tabp_klientendaten.Controls.Add(Me.lbl_vorname)
        Me.tabp_klientendaten.Location = New System.Drawing.Point(4, 72)
        Me.tabp_klientendaten.Name = "tabp_klientendaten"
        Me.tabp_klientendaten.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_klientendaten.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_klientendaten.TabIndex = 1
        Me.tabp_klientendaten.Text = "Klientendaten"
        Me.tabp_klientendaten.UseVisualStyleBackColor = True
        '
        'cbxFahrgastBefoerderung
        '
        Me.cbxFahrgastBefoerderung.AutoSize = True
        Me.cbxFahrgastBefoerderung.Location = New System.Drawing.Point(736, 571)
        Me.cbxFahrgastBefoerderung.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbxFahrgastBefoerderung.Name = "cbxFahrgastBefoerderung"
        Me.cbxFahrgastBefoerderung.Size = New System.Drawing.Size(248, 19)
        Me.cbxFahrgastBefoerderung.TabIndex = 93
        Me.cbxFahrgastBefoerderung.Text = "Fahrgastbeförderung (NICHT LÖSCHEN!!!)"
        Me.cbxFahrgastBefoerderung.UseVisualStyleBackColor = True
        Me.cbxFahrgastBefoerderung.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label7.Location = New System.Drawing.Point(14, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 20)
        Me.Label7.TabIndex = 91
        Me.Label7.Text = "Klientendaten"
        '
        'lbl_strasse
        '
        Me.lbl_strasse.AutoSize = True
        Me.lbl_strasse.Location = New System.Drawing.Point(28, 198)
        Me.lbl_strasse.Name = "lbl_strasse"
        Me.lbl_strasse.Size = New System.Drawing.Size(43, 15)
        Me.lbl_strasse.TabIndex = 31
        Me.lbl_strasse.Text = "Strasse"
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New System.Drawing.Point(133, 195)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(206, 23)
        Me.txtStrasse.TabIndex = 6
        '
        'txtKlientenNummer
        '
        Me.txtKlientenNummer.Location = New System.Drawing.Point(133, 51)
        Me.txtKlientenNummer.Name = "txtKlientenNummer"
        Me.txtKlientenNummer.Size = New System.Drawing.Size(100, 23)
        Me.txtKlientenNummer.TabIndex = 1
        '
        'txtFahrerlaubnisKlassenSonstige
        '
        Me.txtFahrerlaubnisKlassenSonstige.Location = New System.Drawing.Point(483, 450)
        Me.txtFahrerlaubnisKlassenSonstige.Name = "txtFahrerlaubnisKlassenSonstige"
        Me.txtFahrerlaubnisKlassenSonstige.Size = New System.Drawing.Size(300, 23)
        Me.txtFahrerlaubnisKlassenSonstige.TabIndex = 11
        Me.txtFahrerlaubnisKlassenSonstige.Visible = False
        '
        'txtGeburtsdatum
        '
        Me.txtGeburtsdatum.Location = New System.Drawing.Point(133, 166)
        Me.txtGeburtsdatum.Name = "txtGeburtsdatum"
        Me.txtGeburtsdatum.Size = New System.Drawing.Size(100, 23)
        Me.txtGeburtsdatum.TabIndex = 5
        '
        'txtOrt
        '
        Me.txtOrt.Location = New System.Drawing.Point(193, 224)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(146, 23)
        Me.txtOrt.TabIndex = 8
        '
        'txtPLZ
        '
        Me.txtPLZ.Location = New System.Drawing.Point(133, 224)
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New System.Drawing.Size(54, 23)
        Me.txtPLZ.TabIndex = 7
        '
        'txtNachname
        '
        Me.txtNachname.Location = New System.Drawing.Point(133, 108)
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New System.Drawing.Size(100, 23)
        Me.txtNachname.TabIndex = 3
        '
        'txtVorname
        '
        Me.txtVorname.Location = New System.Drawing.Point(133, 137)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(100, 23)
        Me.txtVorname.TabIndex = 4
        '
        'lbl_klientennummer
        '
        Me.lbl_klientennummer.AutoSize = True
        Me.lbl_klientennummer.Location = New System.Drawing.Point(28, 54)
        Me.lbl_klientennummer.Name = "lbl_klientennummer"
        Me.lbl_klientennummer.Size = New System.Drawing.Size(96, 15)
        Me.lbl_klientennummer.TabIndex = 29
        Me.lbl_klientennummer.Text = "Klientennummer"
        '
        'lblFahrerlaubnisKlassen
        '
        Me.lblFahrerlaubnisKlassen.Location = New System.Drawing.Point(483, 476)
        Me.lblFahrerlaubnisKlassen.Name = "lblFahrerlaubnisKlassen"
        Me.lblFahrerlaubnisKlassen.Size = New System.Drawing.Size(300, 56)
        Me.lblFahrerlaubnisKlassen.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(483, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(116, 15)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Fahrerlaubnisklassen"
        '
        'clbFahrerlaubnisKlassen
        '
        Me.clbFahrerlaubnisKlassen.CheckOnClick = True
        Me.clbFahrerlaubnisKlassen.ColumnWidth = 300
        Me.clbFahrerlaubnisKlassen.FormattingEnabled = True
        Me.clbFahrerlaubnisKlassen.Location = New System.Drawing.Point(483, 66)
        Me.clbFahrerlaubnisKlassen.MultiColumn = True
        Me.clbFahrerlaubnisKlassen.Name = "clbFahrerlaubnisKlassen"
        Me.clbFahrerlaubnisKlassen.Size = New System.Drawing.Size(300, 328)
        Me.clbFahrerlaubnisKlassen.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(483, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 15)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Inhaber/Bewerber"
        '
        'comInhaberBewerber
        '
        Me.comInhaberBewerber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comInhaberBewerber.FormattingEnabled = True
        Me.comInhaberBewerber.Location = New System.Drawing.Point(587, 16)
        Me.comInhaberBewerber.Name = "comInhaberBewerber"
        Me.comInhaberBewerber.Size = New System.Drawing.Size(100, 23)
        Me.comInhaberBewerber.Sorted = True
        Me.comInhaberBewerber.TabIndex = 9
        '
        'lbl_anrede
        '
        Me.lbl_anrede.AutoSize = True
        Me.lbl_anrede.Location = New System.Drawing.Point(28, 83)
        Me.lbl_anrede.Name = "lbl_anrede"
        Me.lbl_anrede.Size = New System.Drawing.Size(45, 15)
        Me.lbl_anrede.TabIndex = 13
        Me.lbl_anrede.Text = "Anrede"
        '
        'lblGeschlecht
        '
        Me.lblGeschlecht.AutoSize = True
        Me.lblGeschlecht.Location = New System.Drawing.Point(251, 83)
        Me.lblGeschlecht.Name = "lblGeschlecht"
        Me.lblGeschlecht.Size = New System.Drawing.Size(65, 15)
        Me.lblGeschlecht.TabIndex = 12
        Me.lblGeschlecht.Text = "Geschlecht"
        '
        'comAnrede
        '
        Me.comAnrede.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comAnrede.FormattingEnabled = True
        Me.comAnrede.Location = New System.Drawing.Point(133, 80)
        Me.comAnrede.Name = "comAnrede"
        Me.comAnrede.Size = New System.Drawing.Size(100, 23)
        Me.comAnrede.Sorted = True
        Me.comAnrede.TabIndex = 2
        '
        'lbl_geburtsdatum
        '
        Me.lbl_geburtsdatum.AutoSize = True
        Me.lbl_geburtsdatum.Location = New System.Drawing.Point(28, 169)
        Me.lbl_geburtsdatum.Name = "lbl_geburtsdatum"
        Me.lbl_geburtsdatum.Size = New System.Drawing.Size(83, 15)
        Me.lbl_geburtsdatum.TabIndex = 9
        Me.lbl_geburtsdatum.Text = "Geburtsdatum"
        '
        'lbl_plz_ort
        '
        Me.lbl_plz_ort.AutoSize = True
        Me.lbl_plz_ort.Location = New System.Drawing.Point(28, 227)
        Me.lbl_plz_ort.Name = "lbl_plz_ort"
        Me.lbl_plz_ort.Size = New System.Drawing.Size(49, 15)
        Me.lbl_plz_ort.TabIndex = 5
        Me.lbl_plz_ort.Text = "PLZ/Ort"
        '
        'lbl_nachname
        '
        Me.lbl_nachname.AutoSize = True
        Me.lbl_nachname.Location = New System.Drawing.Point(28, 111)
        Me.lbl_nachname.Name = "lbl_nachname"
        Me.lbl_nachname.Size = New System.Drawing.Size(65, 15)
        Me.lbl_nachname.TabIndex = 3
        Me.lbl_nachname.Text = "Nachname"
        '
        'lbl_vorname
        '
        Me.lbl_vorname.AutoSize = True
        Me.lbl_vorname.Location = New System.Drawing.Point(28, 140)
        Me.lbl_vorname.Name = "lbl_vorname"
        Me.lbl_vorname.Size = New System.Drawing.Size(54, 15)
        Me.lbl_vorname.TabIndex = 1
        Me.lbl_vorname.Text = "Vorname"
        '
        'tabp_gutachtenallgemein
        '
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label16)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comVorlage)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.cbxNachtraeglicherBefundeingang)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label17)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.lbl_dateiname)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label15)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label11)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.txtDatumAerztlicheBegutachtung)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.lbl_gutachtenveranlasser)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comGutachtenVeranlasser)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label4)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comBegutachtendeStelle)
        Me.tabp_gutachtenallgemein.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tabp_gutachtenallgemein.Location = New System.Drawing.Point(4, 72)
        Me.tabp_gutachtenallgemein.Name = "tabp_gutachtenallgemein"
        Me.tabp_gutachtenallgemein.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_gutachtenallgemein.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_gutachtenallgemein.TabIndex = 4
        Me.tabp_gutachtenallgemein.Text = "Gutachten allgemein"
        Me.tabp_gutachtenallgemein.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 53)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(99, 15)
        Me.Label16.TabIndex = 134
        Me.Label16.Text = "Vorlagendatei §14"
        '
        'comVorlage
        '
        Me.comVorlage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comVorlage.FormattingEnabled = True
        Me.comVorlage.Location = New System.Drawing.Point(197, 50)
        Me.comVorlage.Name = "comVorlage"
        Me.comVorlage.Size = New System.Drawing.Size(182, 23)
        Me.comVorlage.Sorted = True
        Me.comVorlage.TabIndex = 133
        '
        'cbxNachtraeglicherBefundeingang
        '
        Me.cbxNachtraeglicherBefundeingang.AutoSize = True
        Me.cbxNachtraeglicherBefundeingang.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxNachtraeglicherBefundeingang.Location = New System.Drawing.Point(197, 170)
        Me.cbxNachtraeglicherBefundeingang.Name = "cbxNachtraeglicherBefundeingang"
        Me.cbxNachtraeglicherBefundeingang.Size = New System.Drawing.Size(15, 14)
        Me.cbxNachtraeglicherBefundeingang.TabIndex = 6
        Me.cbxNachtraeglicherBefundeingang.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(19, 162)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(134, 36)
        Me.Label17.TabIndex = 132
        Me.Label17.Text = "nachträglicher Befundeingang"
        '
        'lbl_dateiname
        '
        Me.lbl_dateiname.Location = New System.Drawing.Point(588, 277)
        Me.lbl_dateiname.Name = "lbl_dateiname"
        Me.lbl_dateiname.Size = New System.Drawing.Size(412, 145)
        Me.lbl_dateiname.TabIndex = 99
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.Label15.Location = New System.Drawing.Point(19, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(154, 20)
        Me.Label15.TabIndex = 97
        Me.Label15.Text = "Gutachten allgemein"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(19, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(173, 20)
        Me.Label11.TabIndex = 93
        Me.Label11.Text = "Datum ärztl. Begutachtung"
        '
        'txtDatumAerztlicheBegutachtung
        '
        Me.txtDatumAerztlicheBegutachtung.Location = New System.Drawing.Point(196, 134)
        Me.txtDatumAerztlicheBegutachtung.Name = "txtDatumAerztlicheBegutachtung"
        Me.txtDatumAerztlicheBegutachtung.Size = New System.Drawing.Size(100, 23)
        Me.txtDatumAerztlicheBegutachtung.TabIndex = 5
        '
        'lbl_gutachtenveranlasser
        '
        Me.lbl_gutachtenveranlasser.AutoSize = True
        Me.lbl_gutachtenveranlasser.Location = New System.Drawing.Point(19, 107)
        Me.lbl_gutachtenveranlasser.Name = "lbl_gutachtenveranlasser"
        Me.lbl_gutachtenveranlasser.Size = New System.Drawing.Size(120, 15)
        Me.lbl_gutachtenveranlasser.TabIndex = 91
        Me.lbl_gutachtenveranlasser.Text = "Gutachtenveranlasser"
        '
        'comGutachtenVeranlasser
        '
        Me.comGutachtenVeranlasser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comGutachtenVeranlasser.FormattingEnabled = True
        Me.comGutachtenVeranlasser.Location = New System.Drawing.Point(197, 104)
        Me.comGutachtenVeranlasser.Name = "comGutachtenVeranlasser"
        Me.comGutachtenVeranlasser.Size = New System.Drawing.Size(182, 23)
        Me.comGutachtenVeranlasser.Sorted = True
        Me.comGutachtenVeranlasser.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Begutachtende Stelle"
        '
        'comBegutachtendeStelle
        '
        Me.comBegutachtendeStelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comBegutachtendeStelle.FormattingEnabled = True
        Me.comBegutachtendeStelle.Location = New System.Drawing.Point(197, 77)
        Me.comBegutachtendeStelle.Name = "comBegutachtendeStelle"
        Me.comBegutachtendeStelle.Size = New System.Drawing.Size(182, 23)
        Me.comBegutachtendeStelle.Sorted = True
        Me.comBegutachtendeStelle.TabIndex = 1
        '
        'tabcHaupt
        '
        Me.tabcHaupt.Controls.Add(Me.tabp_gutachtenallgemein)
        Me.tabcHaupt.Controls.Add(Me.tabp_klientendaten)
        Me.tabcHaupt.Controls.Add(Me.tabp_bedenkenfragestellung)
        Me.tabcHaupt.Controls.Add(Me.tabp_eignungsbedenken)
        Me.tabcHaupt.Controls.Add(Me.tabp_allgemeineexploration)
        Me.tabcHaupt.Controls.Add(Me.tabp_untersuchungsbefunde)
        Me.tabcHaupt.Controls.Add(Me.tabp_weiteregrundlagen)
        Me.tabcHaupt.Controls.Add(Me.tabp_gutachten_erstellen)
        Me.tabcHaupt.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabcHaupt.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Me.tabcHaupt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tabcHaupt.ItemSize = New System.Drawing.Size(200, 34)
        Me.tabcHaupt.Location = New System.Drawing.Point(12, 10)
        Me.tabcHaupt.Multiline = True
        Me.tabcHaupt.Name = "tabcHaupt"
        Me.tabcHaupt.Padding = New System.Drawing.Point(20, 10)
        Me.tabcHaupt.SelectedIndex = 0
        Me.tabcHaupt.Size = New System.Drawing.Size(1014, 651)
        Me.tabcHaupt.TabIndex = 0
        '
        'tabp_gutachten_erstellen
        '
        Me.tabp_gutachten_erstellen.Controls.Add(Me.btnGutachtenErstellen)
        Me.tabp_gutachten_erstellen.Location = New System.Drawing.Point(4, 72)
        Me.tabp_gutachten_erstellen.Name = "tabp_gutachten_erstellen"
        Me.tabp_gutachten_erstellen.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.tabp_gutachten_erstellen.Size = New System.Drawing.Size(1006, 575)
        Me.tabp_gutachten_erstellen.TabIndex = 11
        Me.tabp_gutachten_erstellen.Text = "Eingabe abschließen und Gutachten erstellen"
        Me.tabp_gutachten_erstellen.UseVisualStyleBackColor = True
        '
        'btnGutachtenErstellen
        '
        Me.btnGutachtenErstellen.Location = New System.Drawing.Point(18, 16)
        Me.btnGutachtenErstellen.Name = "btnGutachtenErstellen"
        Me.btnGutachtenErstellen.Size = New System.Drawing.Size(151, 56)
        Me.btnGutachtenErstellen.TabIndex = 0
        Me.btnGutachtenErstellen.Text = "Eingabe abschließen und Gutachten erstellen"
        Me.btnGutachtenErstellen.UseVisualStyleBackColor = True
        '
        'frmParagraph14
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1236, 673)
        Me.Controls.Add(Me.tabcHaupt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmParagraph14"
        Me.Text = "ValdaRex - §14"
        Me.tabp_weiteregrundlagen.ResumeLayout(False)
        Me.tabp_weiteregrundlagen.PerformLayout()
        Me.tabp_untersuchungsbefunde.ResumeLayout(False)
        Me.tabp_untersuchungsbefunde.PerformLayout()
        Me.tabp_allgemeineexploration.ResumeLayout(False)
        Me.tabp_allgemeineexploration.PerformLayout()
        Me.tabp_eignungsbedenken.ResumeLayout(False)
        Me.tabp_eignungsbedenken.PerformLayout()
        Me.tabp_bedenkenfragestellung.ResumeLayout(False)
        Me.tabp_bedenkenfragestellung.PerformLayout()
        Me.tabp_klientendaten.ResumeLayout(False)
        Me.tabp_klientendaten.PerformLayout()
        Me.tabp_gutachtenallgemein.ResumeLayout(False)
        Me.tabp_gutachtenallgemein.PerformLayout()
        Me.tabcHaupt.ResumeLayout(False)
        Me.tabp_gutachten_erstellen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
