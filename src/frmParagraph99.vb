' Declares the fields of a Windows Forms window whose controls sit on tab pages of one tab
' control: further assessment bases and examinations, examination findings, general report data
' and report creation. Every control is a Friend WithEvents field. Code in the same assembly can
' reach it, and Handles clauses in the class can bind to its events. Assigning a new control to a
' field moves those handlers to it. Option Strict On rejects implicit narrowing conversions and
' late binding. With Option Infer Off, each Dim needs an explicit As clause.
Option Strict On
Option Explicit On
Option Infer Off

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParagraph99
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unlike the controls, this field is Private and not WithEvents, so no Handles clause can bind
    ''' to it, and it stays Nothing until assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Two separate ToolTip fields exist, and a tip set through one instance is unknown to the
    ''' other, so changing a control's tip means finding which instance set it.
    ''' </summary>
    Friend WithEvents tooltip As ToolTip
    Friend WithEvents tt_tooltip As ToolTip
    ''' <summary>
    ''' This page groups checkboxes for additional report bases with numbered labels; a label's
    ''' number does not tie it by name to any checkbox, so pairing must be checked in the layout.
    ''' </summary>
    Friend WithEvents tabp_weiteregrundlagen As TabPage
    Friend WithEvents cbxNichtBewerteteDiagnosen As CheckBox
    Friend WithEvents cbxKompensation As CheckBox
    Friend WithEvents cbxKumulation As CheckBox
    Friend WithEvents cbxAlltaeglicheAktivitaeten As CheckBox
    Friend WithEvents cbxBehandlergutachten As CheckBox
    Friend WithEvents cbxNegativerLeistungstest As CheckBox
    Friend WithEvents cbxNachforderungsverzicht As CheckBox
    Friend WithEvents cbxNachforderungen As CheckBox
    Friend WithEvents cbxWeitereBefunde As CheckBox
    Friend WithEvents cbxLabor As CheckBox
    Friend WithEvents cbxWeitereUntersuchungen As CheckBox
    Friend WithEvents Label48 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents grp_weitereuntersuchungen As GroupBox
    Friend WithEvents cbxMmst As CheckBox
    Friend WithEvents cbxPhq9 As CheckBox
    Friend WithEvents cbxEpworth As CheckBox
    Friend WithEvents cbxLeistungstest As CheckBox
    Friend WithEvents Label61 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents tabp_untersuchungsbefunde As TabPage
    ''' <summary>
    ''' BMI, weight, height, pulse and blood pressure are plain TextBoxes, so their values arrive as
    ''' strings, and Option Strict requires an explicit conversion before any arithmetic on them.
    ''' </summary>
    Friend WithEvents txtBMI As TextBox
    Friend WithEvents txtKlientenBlutdruckDiastolisch As TextBox
    Friend WithEvents txtKlientenBlutdruckSystolisch As TextBox
    Friend WithEvents txtKlientenPuls As TextBox
    Friend WithEvents txtKlientenGroesse As TextBox
    Friend WithEvents txtKlientenGewicht As TextBox
    Friend WithEvents txtKlientenAlter As TextBox
    Friend WithEvents comRegelmaessigkeitPuls As ComboBox
    Friend WithEvents Label43 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents lblBMI As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents comErnaehrungszustand As ComboBox
    Friend WithEvents comAllgemeinzustand As ComboBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label12 As Label
    ''' <summary>
    ''' A CheckedListBox lets several items be ticked at once, and its checked items are held apart
    ''' from its single selected item, so code reading the chosen classes must use the checked
    ''' collection.
    ''' </summary>
    Friend WithEvents clbFahrerlaubnisKlassen As CheckedListBox
    Friend WithEvents Label13 As Label
    Friend WithEvents comInhaberBewerber As ComboBox
    Friend WithEvents lbl_anrede As Label
    Friend WithEvents lblGeschlecht As Label
    Friend WithEvents comAnrede As ComboBox
    Friend WithEvents lbl_geburtsdatum As Label
    Friend WithEvents lbl_plz_ort As Label
    Friend WithEvents lbl_nachname As Label
    Friend WithEvents lbl_vorname As Label
    Friend WithEvents tabp_gutachtenallgemein As TabPage
    Friend WithEvents cbxSondergutachtenRollstuhlfahrer As CheckBox
    Friend WithEvents cbxSondergutachtenGabelstapler As CheckBox
    Friend WithEvents cbxNachbegutachtung As CheckBox
    Friend WithEvents cbxNachtraeglicherBefundeingang As CheckBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents lbl_dateiname As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txtDatumAerztlicheBegutachtung As TextBox
    Friend WithEvents lbl_gutachtenveranlasser As Label
    Friend WithEvents comGutachtenVeranlasser As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents comBegutachtendeStelle As ComboBox
    ''' <summary>
    ''' A TabPage field shows in this control only once it is added to its TabPages collection, and
    ''' its position there sets the tab order seen by the user.
    ''' </summary>
    Friend WithEvents tabcHaupt As TabControl
    Friend WithEvents Label1 As Label
    Friend WithEvents comVorlage As ComboBox
    Friend WithEvents cbxFahrgastBefoerderung As CheckBox
    Friend WithEvents cbxMalt As CheckBox
    Friend WithEvents cbxCannabisVerhaltensmodul As CheckBox
    Friend WithEvents tabp_gutachten_erstellen As TabPage
    Friend WithEvents btnGutachtenErstellen As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSuchbegriff As TextBox

    ''' <summary>
    ''' Dim at class level declares Private fields. These three are created with the form, before
    ''' its controls raise events. They are not WithEvents, so Handles clauses cannot bind to their
    ''' events.
    ''' </summary>
    Dim Tools As New cTools
    Dim Dialog As New cDialog
    Dim ProgrammParameter As New cProgrammParameter

End Class
