Partial Class frmParagraph11
    Inherits Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmParagraph11))
        Me.tooltip = New ToolTip(Me.components)
        Me.tt_tooltip = New ToolTip(Me.components)
        Me.tabp_weiteregrundlagen = New TabPage()
        Me.cbxNichtBewerteteDiagnosen = New CheckBox()
        Me.cbxKompensation = New CheckBox()
        Me.cbxKumulation = New CheckBox()
        Me.cbxAlltaeglicheAktivitaeten = New CheckBox()
        Me.cbxBehandlergutachten = New CheckBox()
        Me.cbxNegativerLeistungstest = New CheckBox()
        Me.cbxNachforderungsverzicht = New CheckBox()
        Me.cbxNachforderungen = New CheckBox()
        Me.cbxWeitereBefunde = New CheckBox()
        Me.cbxLabor = New CheckBox()
        Me.cbxWeitereUntersuchungen = New CheckBox()
        Me.Label48 = New Label()
        Me.Label44 = New Label()
        Me.Label41 = New Label()
        Me.Label42 = New Label()
        Me.Label36 = New Label()
        Me.Label34 = New Label()
        Me.Label33 = New Label()
        Me.Label19 = New Label()
        Me.Label18 = New Label()
        Me.Label16 = New Label()
        Me.grp_weitereuntersuchungen = New GroupBox()
        Me.cbxMalt = New CheckBox()
        Me.cbxCannabisVerhaltensmodul = New CheckBox()
        Me.cbxMmst = New CheckBox()
        Me.cbxPhq9 = New CheckBox()
        Me.cbxEpworth = New CheckBox()
        Me.cbxLeistungstest = New CheckBox()
        Me.Label61 = New Label()
        Me.Label60 = New Label()
        Me.Label59 = New Label()
        Me.Label55 = New Label()
        Me.tabp_untersuchungsbefunde = New TabPage()
        Me.txtBMI = New TextBox()
        Me.txtKlientenBlutdruckDiastolisch = New TextBox()
        Me.txtKlientenBlutdruckSystolisch = New TextBox()
        Me.txtKlientenPuls = New TextBox()
        Me.txtKlientenGroesse = New TextBox()
        Me.txtKlientenGewicht = New TextBox()
        Me.txtKlientenAlter = New TextBox()
        Me.comRegelmaessigkeitPuls = New ComboBox()
        Me.Label43 = New Label()
        Me.Label31 = New Label()
        Me.Label32 = New Label()
        Me.lblBMI = New Label()
        Me.Label29 = New Label()
        Me.Label30 = New Label()
        Me.Label27 = New Label()
        Me.Label28 = New Label()
        Me.Label40 = New Label()
        Me.Label39 = New Label()
        Me.Label38 = New Label()
        Me.Label37 = New Label()
        Me.comErnaehrungszustand = New ComboBox()
        Me.comAllgemeinzustand = New ComboBox()
        Me.Label26 = New Label()
        Me.Label25 = New Label()
        Me.Label54 = New Label()
        Me.tabp_allgemeineexploration = New TabPage()
        Me.cbxBesondereMitwirkungspflicht = New CheckBox()
        Me.cbxBetreuung = New CheckBox()
        Me.Label14 = New Label()
        Me.Label65 = New Label()
        Me.Label64 = New Label()
        Me.Label63 = New Label()
        Me.Label62 = New Label()
        Me.cbxBegleitpersonAnwesend = New CheckBox()
        Me.txt_leber_text = New TextBox()
        Me.txt_vegetativum_text = New TextBox()
        Me.txt_muskelreflexe_text = New TextBox()
        Me.txt_extremitaeten_text = New TextBox()
        Me.txt_herzlunge_text = New TextBox()
        Me.txtKilometerLeistungJetzt = New TextBox()
        Me.txtKilometerLeistungFrueher = New TextBox()
        Me.txtFahrerlaubnisSeit = New TextBox()
        Me.cbx_nervensystem = New CheckBox()
        Me.cbx_extremitaeten = New CheckBox()
        Me.cbx_leber = New CheckBox()
        Me.cbx_herzlunge = New CheckBox()
        Me.Label8 = New Label()
        Me.cbxVerzichtAufGruppeZwei = New CheckBox()
        Me.Label35 = New Label()
        Me.comKooperation = New ComboBox()
        Me.cbxDauermedikation = New CheckBox()
        Me.Label24 = New Label()
        Me.Label23 = New Label()
        Me.Label22 = New Label()
        Me.Label21 = New Label()
        Me.Label20 = New Label()
        Me.tabp_eignungsbedenken = New TabPage()
        Me.Label2 = New Label()
        Me.txtSuchbegriff = New TextBox()
        Me.Label47 = New Label()
        Me.comDiagnoseGruppe = New ComboBox()
        Me.Label50 = New Label()
        Me.lblDiagnosen = New Label()
        Me.clbDiagnosen = New CheckedListBox()
        Me.tabp_bedenkenfragestellung = New TabPage()
        Me.cbxDiagnosenMitgeteilt = New CheckBox()
        Me.Label51 = New Label()
        Me.txtMitgeteilteSachlage = New TextBox()
        Me.txtGutachterlicheFragestellung = New TextBox()
        Me.lbl_gutachterlichefragestellung = New Label()
        Me.Label6 = New Label()
        Me.tabp_klientendaten = New TabPage()
        Me.cbxFahrgastBefoerderung = New CheckBox()
        Me.Label7 = New Label()
        Me.lbl_strasse = New Label()
        Me.txtStrasse = New TextBox()
        Me.txtKlientenNummer = New TextBox()
        Me.txtFahrerlaubnisKlassenSonstige = New TextBox()
        Me.txtGeburtsdatum = New TextBox()
        Me.txtOrt = New TextBox()
        Me.txtPLZ = New TextBox()
        Me.txtNachname = New TextBox()
        Me.txtVorname = New TextBox()
        Me.lbl_klientennummer = New Label()
        Me.lblFahrerlaubnisKlassen = New Label()
        Me.Label12 = New Label()
        Me.clbFahrerlaubnisKlassen = New CheckedListBox()
        Me.Label13 = New Label()
        Me.comInhaberBewerber = New ComboBox()
        Me.lbl_anrede = New Label()
        Me.lblGeschlecht = New Label()
        Me.comAnrede = New ComboBox()
        Me.lbl_geburtsdatum = New Label()
        Me.lbl_plz_ort = New Label()
        Me.lbl_nachname = New Label()
        Me.lbl_vorname = New Label()
        Me.tabp_gutachtenallgemein = New TabPage()
        Me.Label1 = New Label()
        Me.comVorlage = New ComboBox()
        Me.cbxNachbegutachtung = New CheckBox()
        Me.cbxNachtraeglicherBefundeingang = New CheckBox()
        Me.Label17 = New Label()
        Me.Label58 = New Label()
        Me.lbl_dateiname = New Label()
        Me.Label15 = New Label()
        Me.Label11 = New Label()
        Me.txtDatumAerztlicheBegutachtung = New TextBox()
        Me.lbl_gutachtenveranlasser = New Label()
        Me.comGutachtenVeranlasser = New ComboBox()
        Me.Label4 = New Label()
        Me.comBegutachtendeStelle = New ComboBox()
        Me.tabcHaupt = New TabControl()
        Me.tabp_gutachten_erstellen = New TabPage()
        Me.btnGutachtenErstellen = New Button()
        Me.tabp_weiteregrundlagen.SuspendLayout()
        Me.grp_weitereuntersuchungen.SuspendLayout()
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
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNichtBewerteteDiagnosen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxKompensation)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxKumulation)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxAlltaeglicheAktivitaeten)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxBehandlergutachten)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNegativerLeistungstest)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNachforderungsverzicht)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxNachforderungen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxWeitereBefunde)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxLabor)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.cbxWeitereUntersuchungen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label48)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label44)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label41)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label42)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label36)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label34)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label33)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label19)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label18)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label16)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.grp_weitereuntersuchungen)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label61)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label60)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label59)
        Me.tabp_weiteregrundlagen.Controls.Add(Me.Label55)
        Me.tabp_weiteregrundlagen.Location = New Point(4, 72)
        Me.tabp_weiteregrundlagen.Name = "tabp_weiteregrundlagen"
        Me.tabp_weiteregrundlagen.Padding = New Padding(3)
        Me.tabp_weiteregrundlagen.Size = New Size(1006, 575)
        Me.tabp_weiteregrundlagen.TabIndex = 9
        Me.tabp_weiteregrundlagen.Text = "weitere Grundlagen"
        Me.tabp_weiteregrundlagen.UseVisualStyleBackColor = True
        '
        'cbxNichtBewerteteDiagnosen
        '
        Me.cbxNichtBewerteteDiagnosen.AutoSize = True
        Me.cbxNichtBewerteteDiagnosen.ForeColor = SystemColors.ControlText
        Me.cbxNichtBewerteteDiagnosen.Location = New Point(188, 404)
        Me.cbxNichtBewerteteDiagnosen.Name = "cbxNichtBewerteteDiagnosen"
        Me.cbxNichtBewerteteDiagnosen.Size = New Size(15, 14)
        Me.cbxNichtBewerteteDiagnosen.TabIndex = 15
        Me.cbxNichtBewerteteDiagnosen.UseVisualStyleBackColor = True
        '
        'cbxKompensation
        '
        Me.cbxKompensation.AutoSize = True
        Me.cbxKompensation.ForeColor = SystemColors.ControlText
        Me.cbxKompensation.Location = New Point(188, 378)
        Me.cbxKompensation.Name = "cbxKompensation"
        Me.cbxKompensation.Size = New Size(15, 14)
        Me.cbxKompensation.TabIndex = 14
        Me.cbxKompensation.UseVisualStyleBackColor = True
        '
        'cbxKumulation
        '
        Me.cbxKumulation.AutoSize = True
        Me.cbxKumulation.ForeColor = SystemColors.ControlText
        Me.cbxKumulation.Location = New Point(188, 349)
        Me.cbxKumulation.Name = "cbxKumulation"
        Me.cbxKumulation.Size = New Size(15, 14)
        Me.cbxKumulation.TabIndex = 13
        Me.cbxKumulation.UseVisualStyleBackColor = True
        '
        'cbxAlltaeglicheAktivitaeten
        '
        Me.cbxAlltaeglicheAktivitaeten.AutoSize = True
        Me.cbxAlltaeglicheAktivitaeten.ForeColor = SystemColors.ControlText
        Me.cbxAlltaeglicheAktivitaeten.Location = New Point(188, 310)
        Me.cbxAlltaeglicheAktivitaeten.Name = "cbxAlltaeglicheAktivitaeten"
        Me.cbxAlltaeglicheAktivitaeten.Size = New Size(15, 14)
        Me.cbxAlltaeglicheAktivitaeten.TabIndex = 12
        Me.cbxAlltaeglicheAktivitaeten.UseVisualStyleBackColor = True
        '
        'cbxBehandlergutachten
        '
        Me.cbxBehandlergutachten.AutoSize = True
        Me.cbxBehandlergutachten.ForeColor = SystemColors.ControlText
        Me.cbxBehandlergutachten.Location = New Point(188, 281)
        Me.cbxBehandlergutachten.Name = "cbxBehandlergutachten"
        Me.cbxBehandlergutachten.Size = New Size(15, 14)
        Me.cbxBehandlergutachten.TabIndex = 11
        Me.cbxBehandlergutachten.UseVisualStyleBackColor = True
        '
        'cbxNegativerLeistungstest
        '
        Me.cbxNegativerLeistungstest.AutoSize = True
        Me.cbxNegativerLeistungstest.ForeColor = SystemColors.ControlText
        Me.cbxNegativerLeistungstest.Location = New Point(188, 249)
        Me.cbxNegativerLeistungstest.Name = "cbxNegativerLeistungstest"
        Me.cbxNegativerLeistungstest.Size = New Size(15, 14)
        Me.cbxNegativerLeistungstest.TabIndex = 10
        Me.cbxNegativerLeistungstest.UseVisualStyleBackColor = True
        '
        'cbxNachforderungsverzicht
        '
        Me.cbxNachforderungsverzicht.AutoSize = True
        Me.cbxNachforderungsverzicht.ForeColor = SystemColors.ControlText
        Me.cbxNachforderungsverzicht.Location = New Point(188, 176)
        Me.cbxNachforderungsverzicht.Name = "cbxNachforderungsverzicht"
        Me.cbxNachforderungsverzicht.Size = New Size(15, 14)
        Me.cbxNachforderungsverzicht.TabIndex = 9
        Me.cbxNachforderungsverzicht.UseVisualStyleBackColor = True
        '
        'cbxNachforderungen
        '
        Me.cbxNachforderungen.AutoSize = True
        Me.cbxNachforderungen.ForeColor = SystemColors.ControlText
        Me.cbxNachforderungen.Location = New Point(188, 147)
        Me.cbxNachforderungen.Name = "cbxNachforderungen"
        Me.cbxNachforderungen.Size = New Size(15, 14)
        Me.cbxNachforderungen.TabIndex = 8
        Me.cbxNachforderungen.UseVisualStyleBackColor = True
        '
        'cbxWeitereBefunde
        '
        Me.cbxWeitereBefunde.AutoSize = True
        Me.cbxWeitereBefunde.ForeColor = SystemColors.ControlText
        Me.cbxWeitereBefunde.Location = New Point(188, 118)
        Me.cbxWeitereBefunde.Name = "cbxWeitereBefunde"
        Me.cbxWeitereBefunde.Size = New Size(15, 14)
        Me.cbxWeitereBefunde.TabIndex = 7
        Me.cbxWeitereBefunde.UseVisualStyleBackColor = True
        '
        'cbxLabor
        '
        Me.cbxLabor.AutoSize = True
        Me.cbxLabor.ForeColor = SystemColors.ControlText
        Me.cbxLabor.Location = New Point(188, 89)
        Me.cbxLabor.Name = "cbxLabor"
        Me.cbxLabor.Size = New Size(15, 14)
        Me.cbxLabor.TabIndex = 6
        Me.cbxLabor.UseVisualStyleBackColor = True
        '
        'cbxWeitereUntersuchungen
        '
        Me.cbxWeitereUntersuchungen.AutoSize = True
        Me.cbxWeitereUntersuchungen.ForeColor = SystemColors.ControlText
        Me.cbxWeitereUntersuchungen.Location = New Point(188, 61)
        Me.cbxWeitereUntersuchungen.Name = "cbxWeitereUntersuchungen"
        Me.cbxWeitereUntersuchungen.Size = New Size(15, 14)
        Me.cbxWeitereUntersuchungen.TabIndex = 1
        Me.cbxWeitereUntersuchungen.UseVisualStyleBackColor = True
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New Point(27, 88)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New Size(37, 15)
        Me.Label48.TabIndex = 127
        Me.Label48.Text = "Labor"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New Font("Segoe UI", 9.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label44.Location = New Point(24, 223)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New Size(129, 15)
        Me.Label44.TabIndex = 125
        Me.Label44.Text = "zur Befundwürdigung"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New Font("Segoe UI", 9.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label41.Location = New Point(24, 35)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New Size(102, 15)
        Me.Label41.TabIndex = 124
        Me.Label41.Text = "zu den Befunden"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New Point(27, 377)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New Size(84, 15)
        Me.Label42.TabIndex = 123
        Me.Label42.Text = "Kompensation"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New Point(27, 348)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New Size(69, 15)
        Me.Label36.TabIndex = 121
        Me.Label36.Text = "Kumulation"
        '
        'Label34
        '
        Me.Label34.Location = New Point(27, 403)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New Size(125, 35)
        Me.Label34.TabIndex = 119
        Me.Label34.Text = "nicht bewertete Diagnosen"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New Point(27, 146)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New Size(101, 15)
        Me.Label33.TabIndex = 117
        Me.Label33.Text = "Nachforderungen"
        '
        'Label19
        '
        Me.Label19.Location = New Point(27, 309)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New Size(134, 36)
        Me.Label19.TabIndex = 115
        Me.Label19.Text = "Alltägliche Aktivitäten, ADL"
        '
        'Label18
        '
        Me.Label18.Location = New Point(27, 248)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New Size(141, 31)
        Me.Label18.TabIndex = 113
        Me.Label18.Text = "negativer Leistungstest bei Inhaber"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New Point(27, 280)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New Size(114, 15)
        Me.Label16.TabIndex = 109
        Me.Label16.Text = "Behandlergutachten"
        '
        'grp_weitereuntersuchungen
        '
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxMalt)
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxCannabisVerhaltensmodul)
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxMmst)
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxPhq9)
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxEpworth)
        Me.grp_weitereuntersuchungen.Controls.Add(Me.cbxLeistungstest)
        Me.grp_weitereuntersuchungen.Location = New Point(395, 35)
        Me.grp_weitereuntersuchungen.Name = "grp_weitereuntersuchungen"
        Me.grp_weitereuntersuchungen.Size = New Size(404, 178)
        Me.grp_weitereuntersuchungen.TabIndex = 107
        Me.grp_weitereuntersuchungen.TabStop = False
        Me.grp_weitereuntersuchungen.Text = "weitere Untersuchungen"
        Me.grp_weitereuntersuchungen.Visible = False
        '
        'cbxMalt
        '
        Me.cbxMalt.AutoSize = True
        Me.cbxMalt.Location = New Point(6, 147)
        Me.cbxMalt.Name = "cbxMalt"
        Me.cbxMalt.Size = New Size(253, 19)
        Me.cbxMalt.TabIndex = 7
        Me.cbxMalt.Text = "MALT als Suchtest für Alkoholabhängigkeit"
        Me.cbxMalt.UseVisualStyleBackColor = True
        '
        'cbxCannabisVerhaltensmodul
        '
        Me.cbxCannabisVerhaltensmodul.AutoSize = True
        Me.cbxCannabisVerhaltensmodul.Location = New Point(6, 122)
        Me.cbxCannabisVerhaltensmodul.Name = "cbxCannabisVerhaltensmodul"
        Me.cbxCannabisVerhaltensmodul.Size = New Size(380, 19)
        Me.cbxCannabisVerhaltensmodul.TabIndex = 6
        Me.cbxCannabisVerhaltensmodul.Text = "Cannabis-Verhaltensmodul als Suchtest für Cannabis-Abhängigkeit"
        Me.cbxCannabisVerhaltensmodul.UseVisualStyleBackColor = True
        '
        'cbxMmst
        '
        Me.cbxMmst.AutoSize = True
        Me.cbxMmst.Location = New Point(6, 97)
        Me.cbxMmst.Name = "cbxMmst"
        Me.cbxMmst.Size = New Size(291, 19)
        Me.cbxMmst.TabIndex = 5
        Me.cbxMmst.Text = "MMST als Suchtest für eine Demenz-Symptomatik"
        Me.cbxMmst.UseVisualStyleBackColor = True
        '
        'cbxPhq9
        '
        Me.cbxPhq9.AutoSize = True
        Me.cbxPhq9.Location = New Point(6, 72)
        Me.cbxPhq9.Name = "cbxPhq9"
        Me.cbxPhq9.Size = New Size(231, 19)
        Me.cbxPhq9.TabIndex = 4
        Me.cbxPhq9.Text = "PHQ-9 als Suchtest für eine Depression"
        Me.cbxPhq9.UseVisualStyleBackColor = True
        '
        'cbxEpworth
        '
        Me.cbxEpworth.AutoSize = True
        Me.cbxEpworth.Location = New Point(6, 47)
        Me.cbxEpworth.Name = "cbxEpworth"
        Me.cbxEpworth.Size = New Size(247, 19)
        Me.cbxEpworth.TabIndex = 3
        Me.cbxEpworth.Text = "Epworth-Test auf erhöhte Tagesmüdigkeit"
        Me.cbxEpworth.UseVisualStyleBackColor = True
        '
        'cbxLeistungstest
        '
        Me.cbxLeistungstest.AutoSize = True
        Me.cbxLeistungstest.Location = New Point(6, 22)
        Me.cbxLeistungstest.Name = "cbxLeistungstest"
        Me.cbxLeistungstest.Size = New Size(236, 19)
        Me.cbxLeistungstest.TabIndex = 2
        Me.cbxLeistungstest.Text = "psychophysische Leistungsüberprüfung"
        Me.cbxLeistungstest.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New Point(27, 175)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New Size(134, 15)
        Me.Label61.TabIndex = 106
        Me.Label61.Text = "Nachforderungsverzicht"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New Point(27, 117)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New Size(92, 15)
        Me.Label60.TabIndex = 105
        Me.Label60.Text = "weitere Befunde"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New Point(27, 60)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New Size(136, 15)
        Me.Label59.TabIndex = 104
        Me.Label59.Text = "weitere Untersuchungen"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label55.Location = New Point(6, 3)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New Size(150, 20)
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
        Me.tabp_untersuchungsbefunde.Location = New Point(4, 72)
        Me.tabp_untersuchungsbefunde.Name = "tabp_untersuchungsbefunde"
        Me.tabp_untersuchungsbefunde.Padding = New Padding(3)
        Me.tabp_untersuchungsbefunde.Size = New Size(1006, 575)
        Me.tabp_untersuchungsbefunde.TabIndex = 8
        Me.tabp_untersuchungsbefunde.Text = "Körperliche Untersuchungsbefunde"
        Me.tabp_untersuchungsbefunde.UseVisualStyleBackColor = True
        '
        'txtBMI
        '
        Me.txtBMI.Enabled = False
        Me.txtBMI.Location = New Point(139, 201)
        Me.txtBMI.Name = "txtBMI"
        Me.txtBMI.Size = New Size(39, 23)
        Me.txtBMI.TabIndex = 6
        '
        'txtKlientenBlutdruckDiastolisch
        '
        Me.txtKlientenBlutdruckDiastolisch.Location = New Point(139, 259)
        Me.txtKlientenBlutdruckDiastolisch.Name = "txtKlientenBlutdruckDiastolisch"
        Me.txtKlientenBlutdruckDiastolisch.Size = New Size(39, 23)
        Me.txtKlientenBlutdruckDiastolisch.TabIndex = 8
        '
        'txtKlientenBlutdruckSystolisch
        '
        Me.txtKlientenBlutdruckSystolisch.Location = New Point(139, 230)
        Me.txtKlientenBlutdruckSystolisch.Name = "txtKlientenBlutdruckSystolisch"
        Me.txtKlientenBlutdruckSystolisch.Size = New Size(39, 23)
        Me.txtKlientenBlutdruckSystolisch.TabIndex = 7
        '
        'txtKlientenPuls
        '
        Me.txtKlientenPuls.Location = New Point(139, 288)
        Me.txtKlientenPuls.Name = "txtKlientenPuls"
        Me.txtKlientenPuls.Size = New Size(39, 23)
        Me.txtKlientenPuls.TabIndex = 9
        '
        'txtKlientenGroesse
        '
        Me.txtKlientenGroesse.Location = New Point(140, 177)
        Me.txtKlientenGroesse.Name = "txtKlientenGroesse"
        Me.txtKlientenGroesse.Size = New Size(39, 23)
        Me.txtKlientenGroesse.TabIndex = 5
        '
        'txtKlientenGewicht
        '
        Me.txtKlientenGewicht.Location = New Point(140, 148)
        Me.txtKlientenGewicht.Name = "txtKlientenGewicht"
        Me.txtKlientenGewicht.Size = New Size(39, 23)
        Me.txtKlientenGewicht.TabIndex = 4
        '
        'txtKlientenAlter
        '
        Me.txtKlientenAlter.Location = New Point(140, 36)
        Me.txtKlientenAlter.Name = "txtKlientenAlter"
        Me.txtKlientenAlter.Size = New Size(39, 23)
        Me.txtKlientenAlter.TabIndex = 1
        '
        'comRegelmaessigkeitPuls
        '
        Me.comRegelmaessigkeitPuls.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comRegelmaessigkeitPuls.FormattingEnabled = True
        Me.comRegelmaessigkeitPuls.Location = New Point(184, 288)
        Me.comRegelmaessigkeitPuls.Name = "comRegelmaessigkeitPuls"
        Me.comRegelmaessigkeitPuls.Size = New Size(101, 23)
        Me.comRegelmaessigkeitPuls.TabIndex = 10
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New Point(13, 291)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New Size(29, 15)
        Me.Label43.TabIndex = 184
        Me.Label43.Text = "Puls"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New Point(13, 264)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New Size(117, 15)
        Me.Label31.TabIndex = 183
        Me.Label31.Text = "Blutdruck diastolisch"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New Point(13, 233)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New Size(112, 15)
        Me.Label32.TabIndex = 182
        Me.Label32.Text = "Blutdruck systolisch"
        '
        'lblBMI
        '
        Me.lblBMI.Location = New Point(13, 204)
        Me.lblBMI.Name = "lblBMI"
        Me.lblBMI.Size = New Size(39, 23)
        Me.lblBMI.TabIndex = 177
        Me.lblBMI.Text = "BMI"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New Point(185, 180)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New Size(24, 15)
        Me.Label29.TabIndex = 176
        Me.Label29.Text = "cm"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New Point(13, 180)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New Size(115, 15)
        Me.Label30.TabIndex = 175
        Me.Label30.Text = "Klientenkörpergröße"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New Point(185, 151)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New Size(20, 15)
        Me.Label27.TabIndex = 174
        Me.Label27.Text = "kg"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New Point(13, 151)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New Size(92, 15)
        Me.Label28.TabIndex = 173
        Me.Label28.Text = "Klientengewicht"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New Point(13, 110)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New Size(17, 15)
        Me.Label40.TabIndex = 170
        Me.Label40.Text = "in"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New Point(13, 81)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New Size(17, 15)
        Me.Label39.TabIndex = 169
        Me.Label39.Text = "in"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New Point(151, 115)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New Size(108, 15)
        Me.Label38.TabIndex = 168
        Me.Label38.Text = "Ernährungszustand"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New Point(151, 81)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New Size(102, 15)
        Me.Label37.TabIndex = 167
        Me.Label37.Text = "Allgemeinzustand"
        '
        'comErnaehrungszustand
        '
        Me.comErnaehrungszustand.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comErnaehrungszustand.FormattingEnabled = True
        Me.comErnaehrungszustand.Location = New Point(36, 107)
        Me.comErnaehrungszustand.Name = "comErnaehrungszustand"
        Me.comErnaehrungszustand.Size = New Size(109, 23)
        Me.comErnaehrungszustand.TabIndex = 3
        '
        'comAllgemeinzustand
        '
        Me.comAllgemeinzustand.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comAllgemeinzustand.FormattingEnabled = True
        Me.comAllgemeinzustand.Location = New Point(36, 78)
        Me.comAllgemeinzustand.Name = "comAllgemeinzustand"
        Me.comAllgemeinzustand.Size = New Size(109, 23)
        Me.comAllgemeinzustand.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New Point(194, 39)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New Size(34, 15)
        Me.Label26.TabIndex = 138
        Me.Label26.Text = "Jahre"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New Point(13, 39)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New Size(73, 15)
        Me.Label25.TabIndex = 137
        Me.Label25.Text = "Klientenalter"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label54.Location = New Point(6, 3)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New Size(257, 20)
        Me.Label54.TabIndex = 99
        Me.Label54.Text = "Körperliche Untersuchungsbefunde"
        '
        'tabp_allgemeineexploration
        '
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxBesondereMitwirkungspflicht)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxBetreuung)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label14)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label65)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label64)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label63)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label62)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxBegleitpersonAnwesend)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_leber_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_vegetativum_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_muskelreflexe_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_extremitaeten_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txt_herzlunge_text)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txtKilometerLeistungJetzt)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txtKilometerLeistungFrueher)
        Me.tabp_allgemeineexploration.Controls.Add(Me.txtFahrerlaubnisSeit)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_nervensystem)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_extremitaeten)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_leber)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbx_herzlunge)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label8)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxVerzichtAufGruppeZwei)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label35)
        Me.tabp_allgemeineexploration.Controls.Add(Me.comKooperation)
        Me.tabp_allgemeineexploration.Controls.Add(Me.cbxDauermedikation)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label24)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label23)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label22)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label21)
        Me.tabp_allgemeineexploration.Controls.Add(Me.Label20)
        Me.tabp_allgemeineexploration.Location = New Point(4, 72)
        Me.tabp_allgemeineexploration.Name = "tabp_allgemeineexploration"
        Me.tabp_allgemeineexploration.Padding = New Padding(3)
        Me.tabp_allgemeineexploration.Size = New Size(1006, 575)
        Me.tabp_allgemeineexploration.TabIndex = 2
        Me.tabp_allgemeineexploration.Text = "Allgemeine Exploration"
        Me.tabp_allgemeineexploration.UseVisualStyleBackColor = True
        '
        'cbxBesondereMitwirkungspflicht
        '
        Me.cbxBesondereMitwirkungspflicht.AutoSize = True
        Me.cbxBesondereMitwirkungspflicht.ForeColor = SystemColors.ControlText
        Me.cbxBesondereMitwirkungspflicht.Location = New Point(171, 120)
        Me.cbxBesondereMitwirkungspflicht.Name = "cbxBesondereMitwirkungspflicht"
        Me.cbxBesondereMitwirkungspflicht.Size = New Size(15, 14)
        Me.cbxBesondereMitwirkungspflicht.TabIndex = 3
        Me.cbxBesondereMitwirkungspflicht.UseVisualStyleBackColor = True
        '
        'cbxBetreuung
        '
        Me.cbxBetreuung.AutoSize = True
        Me.cbxBetreuung.ForeColor = SystemColors.ControlText
        Me.cbxBetreuung.Location = New Point(171, 90)
        Me.cbxBetreuung.Name = "cbxBetreuung"
        Me.cbxBetreuung.Size = New Size(15, 14)
        Me.cbxBetreuung.TabIndex = 2
        Me.cbxBetreuung.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New Point(10, 89)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New Size(62, 15)
        Me.Label14.TabIndex = 128
        Me.Label14.Text = "Betreuung"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New Point(10, 119)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New Size(131, 15)
        Me.Label65.TabIndex = 126
        Me.Label65.Text = "bes. Mitwirkungspflicht"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New Point(10, 340)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New Size(98, 15)
        Me.Label64.TabIndex = 124
        Me.Label64.Text = "Dauermedikation"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New Point(10, 310)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New Size(119, 15)
        Me.Label63.TabIndex = 123
        Me.Label63.Text = "Verzicht auf Gruppe 2"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New Point(10, 60)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New Size(135, 15)
        Me.Label62.TabIndex = 122
        Me.Label62.Text = "Begleitperson anwesend"
        '
        'cbxBegleitpersonAnwesend
        '
        Me.cbxBegleitpersonAnwesend.AutoSize = True
        Me.cbxBegleitpersonAnwesend.ForeColor = SystemColors.ControlText
        Me.cbxBegleitpersonAnwesend.Location = New Point(171, 61)
        Me.cbxBegleitpersonAnwesend.Name = "cbxBegleitpersonAnwesend"
        Me.cbxBegleitpersonAnwesend.Size = New Size(15, 14)
        Me.cbxBegleitpersonAnwesend.TabIndex = 1
        Me.cbxBegleitpersonAnwesend.UseVisualStyleBackColor = True
        '
        'txt_leber_text
        '
        Me.txt_leber_text.Enabled = False
        Me.txt_leber_text.Location = New Point(1336, 44)
        Me.txt_leber_text.Name = "txt_leber_text"
        Me.txt_leber_text.Size = New Size(221, 23)
        Me.txt_leber_text.TabIndex = 118
        '
        'txt_vegetativum_text
        '
        Me.txt_vegetativum_text.Enabled = False
        Me.txt_vegetativum_text.Location = New Point(1336, 139)
        Me.txt_vegetativum_text.Name = "txt_vegetativum_text"
        Me.txt_vegetativum_text.Size = New Size(221, 23)
        Me.txt_vegetativum_text.TabIndex = 115
        '
        'txt_muskelreflexe_text
        '
        Me.txt_muskelreflexe_text.Enabled = False
        Me.txt_muskelreflexe_text.Location = New Point(1336, 107)
        Me.txt_muskelreflexe_text.Name = "txt_muskelreflexe_text"
        Me.txt_muskelreflexe_text.Size = New Size(221, 23)
        Me.txt_muskelreflexe_text.TabIndex = 93
        '
        'txt_extremitaeten_text
        '
        Me.txt_extremitaeten_text.Enabled = False
        Me.txt_extremitaeten_text.Location = New Point(1336, 78)
        Me.txt_extremitaeten_text.Name = "txt_extremitaeten_text"
        Me.txt_extremitaeten_text.Size = New Size(221, 23)
        Me.txt_extremitaeten_text.TabIndex = 91
        '
        'txt_herzlunge_text
        '
        Me.txt_herzlunge_text.Enabled = False
        Me.txt_herzlunge_text.Location = New Point(1336, 15)
        Me.txt_herzlunge_text.Name = "txt_herzlunge_text"
        Me.txt_herzlunge_text.Size = New Size(221, 23)
        Me.txt_herzlunge_text.TabIndex = 77
        '
        'txtKilometerLeistungJetzt
        '
        Me.txtKilometerLeistungJetzt.Location = New Point(131, 273)
        Me.txtKilometerLeistungJetzt.Name = "txtKilometerLeistungJetzt"
        Me.txtKilometerLeistungJetzt.Size = New Size(65, 23)
        Me.txtKilometerLeistungJetzt.TabIndex = 7
        '
        'txtKilometerLeistungFrueher
        '
        Me.txtKilometerLeistungFrueher.Location = New Point(131, 246)
        Me.txtKilometerLeistungFrueher.Name = "txtKilometerLeistungFrueher"
        Me.txtKilometerLeistungFrueher.Size = New Size(65, 23)
        Me.txtKilometerLeistungFrueher.TabIndex = 6
        '
        'txtFahrerlaubnisSeit
        '
        Me.txtFahrerlaubnisSeit.Location = New Point(131, 208)
        Me.txtFahrerlaubnisSeit.Name = "txtFahrerlaubnisSeit"
        Me.txtFahrerlaubnisSeit.Size = New Size(100, 23)
        Me.txtFahrerlaubnisSeit.TabIndex = 5
        '
        'cbx_nervensystem
        '
        Me.cbx_nervensystem.AutoSize = True
        Me.cbx_nervensystem.ForeColor = SystemColors.ControlText
        Me.cbx_nervensystem.Location = New Point(1325, 747)
        Me.cbx_nervensystem.Name = "cbx_nervensystem"
        Me.cbx_nervensystem.Size = New Size(222, 19)
        Me.cbx_nervensystem.TabIndex = 92
        Me.cbx_nervensystem.Text = "Muskelreflexe seitengleich auslösbar?"
        Me.cbx_nervensystem.UseVisualStyleBackColor = True
        '
        'cbx_extremitaeten
        '
        Me.cbx_extremitaeten.AutoSize = True
        Me.cbx_extremitaeten.ForeColor = SystemColors.ControlText
        Me.cbx_extremitaeten.Location = New Point(1336, 772)
        Me.cbx_extremitaeten.Name = "cbx_extremitaeten"
        Me.cbx_extremitaeten.Size = New Size(238, 19)
        Me.cbx_extremitaeten.TabIndex = 90
        Me.cbx_extremitaeten.Text = "Funktionseinschränkungen Extremitäten"
        Me.cbx_extremitaeten.UseVisualStyleBackColor = True
        '
        'cbx_leber
        '
        Me.cbx_leber.AutoSize = True
        Me.cbx_leber.ForeColor = SystemColors.ControlText
        Me.cbx_leber.Location = New Point(1336, 693)
        Me.cbx_leber.Name = "cbx_leber"
        Me.cbx_leber.Size = New Size(157, 19)
        Me.cbx_leber.TabIndex = 89
        Me.cbx_leber.Text = "Leber vergrößert tastbar?"
        Me.cbx_leber.UseVisualStyleBackColor = True
        '
        'cbx_herzlunge
        '
        Me.cbx_herzlunge.AutoSize = True
        Me.cbx_herzlunge.ForeColor = SystemColors.ControlText
        Me.cbx_herzlunge.Location = New Point(1336, 797)
        Me.cbx_herzlunge.Name = "cbx_herzlunge"
        Me.cbx_herzlunge.Size = New Size(145, 19)
        Me.cbx_herzlunge.TabIndex = 88
        Me.cbx_herzlunge.Text = "Herz / Lunge auffällig?"
        Me.cbx_herzlunge.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label8.Location = New Point(6, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New Size(172, 20)
        Me.Label8.TabIndex = 82
        Me.Label8.Text = "Allgemeine Exploration"
        '
        'cbxVerzichtAufGruppeZwei
        '
        Me.cbxVerzichtAufGruppeZwei.AutoSize = True
        Me.cbxVerzichtAufGruppeZwei.ForeColor = SystemColors.ControlText
        Me.cbxVerzichtAufGruppeZwei.Location = New Point(171, 312)
        Me.cbxVerzichtAufGruppeZwei.Name = "cbxVerzichtAufGruppeZwei"
        Me.cbxVerzichtAufGruppeZwei.Size = New Size(15, 14)
        Me.cbxVerzichtAufGruppeZwei.TabIndex = 8
        Me.cbxVerzichtAufGruppeZwei.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ImageAlign = ContentAlignment.BottomLeft
        Me.Label35.Location = New Point(10, 156)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New Size(72, 15)
        Me.Label35.TabIndex = 53
        Me.Label35.Text = "Kooperation"
        '
        'comKooperation
        '
        Me.comKooperation.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comKooperation.FormattingEnabled = True
        Me.comKooperation.Location = New Point(10, 174)
        Me.comKooperation.Name = "comKooperation"
        Me.comKooperation.Size = New Size(221, 23)
        Me.comKooperation.Sorted = True
        Me.comKooperation.TabIndex = 4
        '
        'cbxDauermedikation
        '
        Me.cbxDauermedikation.AutoSize = True
        Me.cbxDauermedikation.ForeColor = SystemColors.ControlText
        Me.cbxDauermedikation.Location = New Point(171, 336)
        Me.cbxDauermedikation.Name = "cbxDauermedikation"
        Me.cbxDauermedikation.Size = New Size(15, 14)
        Me.cbxDauermedikation.TabIndex = 9
        Me.cbxDauermedikation.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New Point(202, 281)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New Size(24, 15)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "km"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New Point(202, 249)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New Size(24, 15)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "km"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New Point(10, 276)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New Size(112, 15)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "Jetzige km-Leistung"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New Point(10, 249)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New Size(117, 15)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "Frühere km-Leistung"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New Point(9, 211)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New Size(99, 15)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Fahrerlaubnis seit"
        '
        'tabp_eignungsbedenken
        '
        Me.tabp_eignungsbedenken.Controls.Add(Me.Label2)
        Me.tabp_eignungsbedenken.Controls.Add(Me.txtSuchbegriff)
        Me.tabp_eignungsbedenken.Controls.Add(Me.Label47)
        Me.tabp_eignungsbedenken.Controls.Add(Me.comDiagnoseGruppe)
        Me.tabp_eignungsbedenken.Controls.Add(Me.Label50)
        Me.tabp_eignungsbedenken.Controls.Add(Me.lblDiagnosen)
        Me.tabp_eignungsbedenken.Controls.Add(Me.clbDiagnosen)
        Me.tabp_eignungsbedenken.Location = New Point(4, 72)
        Me.tabp_eignungsbedenken.Name = "tabp_eignungsbedenken"
        Me.tabp_eignungsbedenken.Padding = New Padding(3)
        Me.tabp_eignungsbedenken.Size = New Size(1006, 575)
        Me.tabp_eignungsbedenken.TabIndex = 6
        Me.tabp_eignungsbedenken.Text = "Eignungsbedenken"
        Me.tabp_eignungsbedenken.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New Point(323, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New Size(97, 15)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Diagnosen filtern"
        '
        'txtSuchbegriff
        '
        Me.txtSuchbegriff.Location = New Point(426, 53)
        Me.txtSuchbegriff.Name = "txtSuchbegriff"
        Me.txtSuchbegriff.Size = New Size(253, 23)
        Me.txtSuchbegriff.TabIndex = 94
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New Point(17, 56)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New Size(94, 15)
        Me.Label47.TabIndex = 93
        Me.Label47.Text = "Diagnosegruppe"
        '
        'comDiagnoseGruppe
        '
        Me.comDiagnoseGruppe.DropDownHeight = 300
        Me.comDiagnoseGruppe.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comDiagnoseGruppe.FormattingEnabled = True
        Me.comDiagnoseGruppe.IntegralHeight = False
        Me.comDiagnoseGruppe.Location = New Point(121, 53)
        Me.comDiagnoseGruppe.Name = "comDiagnoseGruppe"
        Me.comDiagnoseGruppe.Size = New Size(160, 23)
        Me.comDiagnoseGruppe.TabIndex = 1
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label50.Location = New Point(16, 14)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New Size(174, 20)
        Me.Label50.TabIndex = 91
        Me.Label50.Text = "Diagnosen / Symptome"
        '
        'lblDiagnosen
        '
        Me.lblDiagnosen.Location = New Point(16, 397)
        Me.lblDiagnosen.Name = "lblDiagnosen"
        Me.lblDiagnosen.Size = New Size(918, 156)
        Me.lblDiagnosen.TabIndex = 38
        Me.lblDiagnosen.Text = "Diagnosen:"
        '
        'clbDiagnosen
        '
        Me.clbDiagnosen.CheckOnClick = True
        Me.clbDiagnosen.FormattingEnabled = True
        Me.clbDiagnosen.Location = New Point(16, 102)
        Me.clbDiagnosen.MinimumSize = New Size(50, 4)
        Me.clbDiagnosen.Name = "clbDiagnosen"
        Me.clbDiagnosen.Size = New Size(918, 274)
        Me.clbDiagnosen.Sorted = True
        Me.clbDiagnosen.TabIndex = 2
        '
        'tabp_bedenkenfragestellung
        '
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.cbxDiagnosenMitgeteilt)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.Label51)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.txtMitgeteilteSachlage)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.txtGutachterlicheFragestellung)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.lbl_gutachterlichefragestellung)
        Me.tabp_bedenkenfragestellung.Controls.Add(Me.Label6)
        Me.tabp_bedenkenfragestellung.Location = New Point(4, 72)
        Me.tabp_bedenkenfragestellung.Name = "tabp_bedenkenfragestellung"
        Me.tabp_bedenkenfragestellung.Padding = New Padding(3)
        Me.tabp_bedenkenfragestellung.Size = New Size(1006, 575)
        Me.tabp_bedenkenfragestellung.TabIndex = 0
        Me.tabp_bedenkenfragestellung.Text = "Sachlage, Fragestellung"
        Me.tabp_bedenkenfragestellung.UseVisualStyleBackColor = True
        '
        'cbxDiagnosenMitgeteilt
        '
        Me.cbxDiagnosenMitgeteilt.AutoSize = True
        Me.cbxDiagnosenMitgeteilt.Location = New Point(7, 223)
        Me.cbxDiagnosenMitgeteilt.Name = "cbxDiagnosenMitgeteilt"
        Me.cbxDiagnosenMitgeteilt.Size = New Size(351, 19)
        Me.cbxDiagnosenMitgeteilt.TabIndex = 96
        Me.cbxDiagnosenMitgeteilt.Text = "Durch die Führerscheinstelle wurde keine Diagnose mitgeteilt."
        Me.cbxDiagnosenMitgeteilt.UseVisualStyleBackColor = True
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New Point(7, 42)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New Size(114, 15)
        Me.Label51.TabIndex = 95
        Me.Label51.Text = "mitgeteilte Sachlage"
        '
        'txtMitgeteilteSachlage
        '
        Me.txtMitgeteilteSachlage.Location = New Point(7, 60)
        Me.txtMitgeteilteSachlage.Multiline = True
        Me.txtMitgeteilteSachlage.Name = "txtMitgeteilteSachlage"
        Me.txtMitgeteilteSachlage.ScrollBars = ScrollBars.Vertical
        Me.txtMitgeteilteSachlage.Size = New Size(980, 130)
        Me.txtMitgeteilteSachlage.TabIndex = 1
        '
        'txtGutachterlicheFragestellung
        '
        Me.txtGutachterlicheFragestellung.Location = New Point(7, 327)
        Me.txtGutachterlicheFragestellung.Multiline = True
        Me.txtGutachterlicheFragestellung.Name = "txtGutachterlicheFragestellung"
        Me.txtGutachterlicheFragestellung.ScrollBars = ScrollBars.Vertical
        Me.txtGutachterlicheFragestellung.Size = New Size(980, 130)
        Me.txtGutachterlicheFragestellung.TabIndex = 2
        '
        'lbl_gutachterlichefragestellung
        '
        Me.lbl_gutachterlichefragestellung.AutoSize = True
        Me.lbl_gutachterlichefragestellung.Location = New Point(7, 294)
        Me.lbl_gutachterlichefragestellung.Name = "lbl_gutachterlichefragestellung"
        Me.lbl_gutachterlichefragestellung.Size = New Size(158, 15)
        Me.lbl_gutachterlichefragestellung.TabIndex = 92
        Me.lbl_gutachterlichefragestellung.Text = "Gutachterliche Fragestellung"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label6.Location = New Point(6, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New Size(181, 20)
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
        Me.tabp_klientendaten.Location = New Point(4, 72)
        Me.tabp_klientendaten.Name = "tabp_klientendaten"
        Me.tabp_klientendaten.Padding = New Padding(3)
        Me.tabp_klientendaten.Size = New Size(1006, 575)
        Me.tabp_klientendaten.TabIndex = 1
        Me.tabp_klientendaten.Text = "Klientendaten"
        Me.tabp_klientendaten.UseVisualStyleBackColor = True
        '
        'cbxFahrgastBefoerderung
        '
        Me.cbxFahrgastBefoerderung.AutoSize = True
        Me.cbxFahrgastBefoerderung.Location = New Point(733, 535)
        Me.cbxFahrgastBefoerderung.Margin = New Padding(3, 2, 3, 2)
        Me.cbxFahrgastBefoerderung.Name = "cbxFahrgastBefoerderung"
        Me.cbxFahrgastBefoerderung.Size = New Size(249, 19)
        Me.cbxFahrgastBefoerderung.TabIndex = 92
        Me.cbxFahrgastBefoerderung.Text = "Fahrgastbeförderung (NICHT LÖSCHEN!!!)"
        Me.cbxFahrgastBefoerderung.UseVisualStyleBackColor = True
        Me.cbxFahrgastBefoerderung.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label7.Location = New Point(14, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New Size(107, 20)
        Me.Label7.TabIndex = 91
        Me.Label7.Text = "Klientendaten"
        '
        'lbl_strasse
        '
        Me.lbl_strasse.AutoSize = True
        Me.lbl_strasse.Location = New Point(28, 198)
        Me.lbl_strasse.Name = "lbl_strasse"
        Me.lbl_strasse.Size = New Size(43, 15)
        Me.lbl_strasse.TabIndex = 31
        Me.lbl_strasse.Text = "Strasse"
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New Point(133, 195)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New Size(206, 23)
        Me.txtStrasse.TabIndex = 6
        '
        'txtKlientenNummer
        '
        Me.txtKlientenNummer.Location = New Point(133, 51)
        Me.txtKlientenNummer.Name = "txtKlientenNummer"
        Me.txtKlientenNummer.Size = New Size(100, 23)
        Me.txtKlientenNummer.TabIndex = 1
        '
        'txtFahrerlaubnisKlassenSonstige
        '
        Me.txtFahrerlaubnisKlassenSonstige.Location = New Point(483, 450)
        Me.txtFahrerlaubnisKlassenSonstige.Name = "txtFahrerlaubnisKlassenSonstige"
        Me.txtFahrerlaubnisKlassenSonstige.Size = New Size(300, 23)
        Me.txtFahrerlaubnisKlassenSonstige.TabIndex = 11
        Me.txtFahrerlaubnisKlassenSonstige.Visible = False
        '
        'txtGeburtsdatum
        '
        Me.txtGeburtsdatum.Location = New Point(133, 166)
        Me.txtGeburtsdatum.Name = "txtGeburtsdatum"
        Me.txtGeburtsdatum.Size = New Size(100, 23)
        Me.txtGeburtsdatum.TabIndex = 5
        '
        'txtOrt
        '
        Me.txtOrt.Location = New Point(193, 224)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New Size(146, 23)
        Me.txtOrt.TabIndex = 8
        '
        'txtPLZ
        '
        Me.txtPLZ.Location = New Point(133, 224)
        Me.txtPLZ.Name = "txtPLZ"
        Me.txtPLZ.Size = New Size(54, 23)
        Me.txtPLZ.TabIndex = 7
        '
        'txtNachname
        '
        Me.txtNachname.Location = New Point(133, 108)
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New Size(100, 23)
        Me.txtNachname.TabIndex = 3
        '
        'txtVorname
        '
        Me.txtVorname.Location = New Point(133, 137)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New Size(100, 23)
        Me.txtVorname.TabIndex = 4
        '
        'lbl_klientennummer
        '
        Me.lbl_klientennummer.AutoSize = True
        Me.lbl_klientennummer.Location = New Point(28, 54)
        Me.lbl_klientennummer.Name = "lbl_klientennummer"
        Me.lbl_klientennummer.Size = New Size(96, 15)
        Me.lbl_klientennummer.TabIndex = 29
        Me.lbl_klientennummer.Text = "Klientennummer"
        '
        'lblFahrerlaubnisKlassen
        '
        Me.lblFahrerlaubnisKlassen.Location = New Point(483, 476)
        Me.lblFahrerlaubnisKlassen.Name = "lblFahrerlaubnisKlassen"
        Me.lblFahrerlaubnisKlassen.Size = New Size(300, 56)
        Me.lblFahrerlaubnisKlassen.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New Point(483, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New Size(116, 15)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "Fahrerlaubnisklassen"
        '
        'clbFahrerlaubnisKlassen
        '
        Me.clbFahrerlaubnisKlassen.CheckOnClick = True
        Me.clbFahrerlaubnisKlassen.ColumnWidth = 300
        Me.clbFahrerlaubnisKlassen.FormattingEnabled = True
        Me.clbFahrerlaubnisKlassen.Location = New Point(483, 66)
        Me.clbFahrerlaubnisKlassen.MultiColumn = True
        Me.clbFahrerlaubnisKlassen.Name = "clbFahrerlaubnisKlassen"
        Me.clbFahrerlaubnisKlassen.Size = New Size(300, 310)
        Me.clbFahrerlaubnisKlassen.TabIndex = 10
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New Point(483, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New Size(101, 15)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Inhaber/Bewerber"
        '
        'comInhaberBewerber
        '
        Me.comInhaberBewerber.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comInhaberBewerber.FormattingEnabled = True
        Me.comInhaberBewerber.Location = New Point(587, 16)
        Me.comInhaberBewerber.Name = "comInhaberBewerber"
        Me.comInhaberBewerber.Size = New Size(100, 23)
        Me.comInhaberBewerber.Sorted = True
        Me.comInhaberBewerber.TabIndex = 9
        '
        'lbl_anrede
        '
        Me.lbl_anrede.AutoSize = True
        Me.lbl_anrede.Location = New Point(28, 83)
        Me.lbl_anrede.Name = "lbl_anrede"
        Me.lbl_anrede.Size = New Size(45, 15)
        Me.lbl_anrede.TabIndex = 13
        Me.lbl_anrede.Text = "Anrede"
        '
        'lblGeschlecht
        '
        Me.lblGeschlecht.AutoSize = True
        Me.lblGeschlecht.Location = New Point(251, 83)
        Me.lblGeschlecht.Name = "lblGeschlecht"
        Me.lblGeschlecht.Size = New Size(65, 15)
        Me.lblGeschlecht.TabIndex = 12
        Me.lblGeschlecht.Text = "Geschlecht"
        '
        'comAnrede
        '
        Me.comAnrede.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comAnrede.FormattingEnabled = True
        Me.comAnrede.Location = New Point(133, 80)
        Me.comAnrede.Name = "comAnrede"
        Me.comAnrede.Size = New Size(100, 23)
        Me.comAnrede.Sorted = True
        Me.comAnrede.TabIndex = 2
        '
        'lbl_geburtsdatum
        '
        Me.lbl_geburtsdatum.AutoSize = True
        Me.lbl_geburtsdatum.Location = New Point(28, 169)
        Me.lbl_geburtsdatum.Name = "lbl_geburtsdatum"
        Me.lbl_geburtsdatum.Size = New Size(83, 15)
        Me.lbl_geburtsdatum.TabIndex = 9
        Me.lbl_geburtsdatum.Text = "Geburtsdatum"
        '
        'lbl_plz_ort
        '
        Me.lbl_plz_ort.AutoSize = True
        Me.lbl_plz_ort.Location = New Point(28, 227)
        Me.lbl_plz_ort.Name = "lbl_plz_ort"
        Me.lbl_plz_ort.Size = New Size(49, 15)
        Me.lbl_plz_ort.TabIndex = 5
        Me.lbl_plz_ort.Text = "PLZ/Ort"
        '
        'lbl_nachname
        '
        Me.lbl_nachname.AutoSize = True
        Me.lbl_nachname.Location = New Point(28, 111)
        Me.lbl_nachname.Name = "lbl_nachname"
        Me.lbl_nachname.Size = New Size(65, 15)
        Me.lbl_nachname.TabIndex = 3
        Me.lbl_nachname.Text = "Nachname"
        '
        'lbl_vorname
        '
        Me.lbl_vorname.AutoSize = True
        Me.lbl_vorname.Location = New Point(28, 140)
        Me.lbl_vorname.Name = "lbl_vorname"
        Me.lbl_vorname.Size = New Size(54, 15)
        Me.lbl_vorname.TabIndex = 1
        Me.lbl_vorname.Text = "Vorname"
        '
        'tabp_gutachtenallgemein
        '
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label1)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comVorlage)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.cbxNachbegutachtung)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.cbxNachtraeglicherBefundeingang)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label17)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label58)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.lbl_dateiname)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label15)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label11)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.txtDatumAerztlicheBegutachtung)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.lbl_gutachtenveranlasser)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comGutachtenVeranlasser)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.Label4)
        Me.tabp_gutachtenallgemein.Controls.Add(Me.comBegutachtendeStelle)
        Me.tabp_gutachtenallgemein.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point)
        Me.tabp_gutachtenallgemein.Location = New Point(4, 72)
        Me.tabp_gutachtenallgemein.Name = "tabp_gutachtenallgemein"
        Me.tabp_gutachtenallgemein.Padding = New Padding(3)
        Me.tabp_gutachtenallgemein.Size = New Size(1006, 575)
        Me.tabp_gutachtenallgemein.TabIndex = 4
        Me.tabp_gutachtenallgemein.Text = "Gutachten allgemein"
        Me.tabp_gutachtenallgemein.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New Point(18, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New Size(99, 15)
        Me.Label1.TabIndex = 136
        Me.Label1.Text = "Vorlagendatei §11"
        '
        'comVorlage
        '
        Me.comVorlage.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comVorlage.FormattingEnabled = True
        Me.comVorlage.Location = New Point(196, 43)
        Me.comVorlage.Name = "comVorlage"
        Me.comVorlage.Size = New Size(182, 23)
        Me.comVorlage.Sorted = True
        Me.comVorlage.TabIndex = 135
        '
        'cbxNachbegutachtung
        '
        Me.cbxNachbegutachtung.AutoSize = True
        Me.cbxNachbegutachtung.ForeColor = SystemColors.ControlText
        Me.cbxNachbegutachtung.Location = New Point(196, 107)
        Me.cbxNachbegutachtung.Name = "cbxNachbegutachtung"
        Me.cbxNachbegutachtung.Size = New Size(15, 14)
        Me.cbxNachbegutachtung.TabIndex = 3
        Me.cbxNachbegutachtung.UseVisualStyleBackColor = True
        '
        'cbxNachtraeglicherBefundeingang
        '
        Me.cbxNachtraeglicherBefundeingang.AutoSize = True
        Me.cbxNachtraeglicherBefundeingang.ForeColor = SystemColors.ControlText
        Me.cbxNachtraeglicherBefundeingang.Location = New Point(197, 197)
        Me.cbxNachtraeglicherBefundeingang.Name = "cbxNachtraeglicherBefundeingang"
        Me.cbxNachtraeglicherBefundeingang.Size = New Size(15, 14)
        Me.cbxNachtraeglicherBefundeingang.TabIndex = 6
        Me.cbxNachtraeglicherBefundeingang.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New Point(19, 190)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New Size(134, 36)
        Me.Label17.TabIndex = 132
        Me.Label17.Text = "nachträglicher Befundeingang"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New Point(19, 106)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New Size(110, 15)
        Me.Label58.TabIndex = 126
        Me.Label58.Text = "Nachbegutachtung"
        '
        'lbl_dateiname
        '
        Me.lbl_dateiname.Location = New Point(588, 277)
        Me.lbl_dateiname.Name = "lbl_dateiname"
        Me.lbl_dateiname.Size = New Size(412, 145)
        Me.lbl_dateiname.TabIndex = 99
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New Font("Segoe UI", 11.0!, FontStyle.Bold, GraphicsUnit.Point)
        Me.Label15.Location = New Point(19, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New Size(154, 20)
        Me.Label15.TabIndex = 97
        Me.Label15.Text = "Gutachten allgemein"
        '
        'Label11
        '
        Me.Label11.Location = New Point(19, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New Size(173, 20)
        Me.Label11.TabIndex = 93
        Me.Label11.Text = "Datum ärztl. Begutachtung"
        '
        'txtDatumAerztlicheBegutachtung
        '
        Me.txtDatumAerztlicheBegutachtung.Location = New Point(196, 161)
        Me.txtDatumAerztlicheBegutachtung.Name = "txtDatumAerztlicheBegutachtung"
        Me.txtDatumAerztlicheBegutachtung.Size = New Size(100, 23)
        Me.txtDatumAerztlicheBegutachtung.TabIndex = 5
        '
        'lbl_gutachtenveranlasser
        '
        Me.lbl_gutachtenveranlasser.AutoSize = True
        Me.lbl_gutachtenveranlasser.Location = New Point(19, 135)
        Me.lbl_gutachtenveranlasser.Name = "lbl_gutachtenveranlasser"
        Me.lbl_gutachtenveranlasser.Size = New Size(120, 15)
        Me.lbl_gutachtenveranlasser.TabIndex = 91
        Me.lbl_gutachtenveranlasser.Text = "Gutachtenveranlasser"
        '
        'comGutachtenVeranlasser
        '
        Me.comGutachtenVeranlasser.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comGutachtenVeranlasser.FormattingEnabled = True
        Me.comGutachtenVeranlasser.Location = New Point(197, 132)
        Me.comGutachtenVeranlasser.Name = "comGutachtenVeranlasser"
        Me.comGutachtenVeranlasser.Size = New Size(182, 23)
        Me.comGutachtenVeranlasser.Sorted = True
        Me.comGutachtenVeranlasser.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New Point(18, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New Size(118, 15)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Begutachtende Stelle"
        '
        'comBegutachtendeStelle
        '
        Me.comBegutachtendeStelle.DropDownStyle = ComboBoxStyle.DropDownList
        Me.comBegutachtendeStelle.FormattingEnabled = True
        Me.comBegutachtendeStelle.Location = New Point(196, 74)
        Me.comBegutachtendeStelle.Name = "comBegutachtendeStelle"
        Me.comBegutachtendeStelle.Size = New Size(182, 23)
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
        Me.tabcHaupt.DrawMode = TabDrawMode.OwnerDrawFixed
        Me.tabcHaupt.Font = New Font("Segoe UI", 9.0!, FontStyle.Regular, GraphicsUnit.Point)
        Me.tabcHaupt.ImeMode = ImeMode.NoControl
        Me.tabcHaupt.ItemSize = New Size(200, 34)
        Me.tabcHaupt.Location = New Point(12, 10)
        Me.tabcHaupt.Multiline = True
        Me.tabcHaupt.Name = "tabcHaupt"
        Me.tabcHaupt.Padding = New Point(20, 10)
        Me.tabcHaupt.SelectedIndex = 0
        Me.tabcHaupt.Size = New Size(1014, 651)
        Me.tabcHaupt.TabIndex = 0
        '
        'tabp_gutachten_erstellen
        '
        Me.tabp_gutachten_erstellen.Controls.Add(Me.btnGutachtenErstellen)
        Me.tabp_gutachten_erstellen.Location = New Point(4, 72)
        Me.tabp_gutachten_erstellen.Name = "tabp_gutachten_erstellen"
        Me.tabp_gutachten_erstellen.Padding = New Padding(3)
        Me.tabp_gutachten_erstellen.Size = New Size(1006, 575)
        Me.tabp_gutachten_erstellen.TabIndex = 10
        Me.tabp_gutachten_erstellen.Text = "Eingabe abschließen und Gutachten erstellen"
        Me.tabp_gutachten_erstellen.UseVisualStyleBackColor = True
        '
        'btnGutachtenErstellen
        '
        Me.btnGutachtenErstellen.Location = New Point(18, 16)
        Me.btnGutachtenErstellen.Name = "btnGutachtenErstellen"
        Me.btnGutachtenErstellen.Size = New Size(151, 56)
        Me.btnGutachtenErstellen.TabIndex = 0
        Me.btnGutachtenErstellen.Text = "Eingabe abschließen und Gutachten erstellen"
        Me.btnGutachtenErstellen.UseVisualStyleBackColor = True
        '
        'frmParagraph11
        '
        Me.AutoScaleDimensions = New SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.ClientSize = New Size(1236, 673)
        Me.Controls.Add(Me.tabcHaupt)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), Drawing.Icon)
        Me.Name = "frmParagraph11"
        Me.Text = "ValdaRex - §11"
        Me.tabp_weiteregrundlagen.ResumeLayout(False)
        Me.tabp_weiteregrundlagen.PerformLayout()
        Me.grp_weitereuntersuchungen.ResumeLayout(False)
        Me.grp_weitereuntersuchungen.PerformLayout()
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
