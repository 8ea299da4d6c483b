' Declares the fields of a Windows Forms dialog: a tab control and tab pages, combo boxes, check
' boxes, text boxes, a checked list box, labels and one button. Each control field is Friend
' WithEvents, so code in the same assembly can reach it and Handles clauses can bind to its
' events. Three helper objects are created with each form instance.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmParagraph11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has no initializer, so it stays Nothing until something assigns it; any code that disposes
    ''' it must check for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' With WithEvents, assigning a new control to this field detaches handlers from the old
    ''' control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents clbFahrerlaubnisKlassen As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents comInhaberBewerber As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_anrede As System.Windows.Forms.Label
    Friend WithEvents lblGeschlecht As System.Windows.Forms.Label
    Friend WithEvents comAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_geburtsdatum As System.Windows.Forms.Label
    Friend WithEvents lbl_plz_ort As System.Windows.Forms.Label
    Friend WithEvents lbl_nachname As System.Windows.Forms.Label
    Friend WithEvents lbl_vorname As System.Windows.Forms.Label
    Friend WithEvents tabp_gutachtenallgemein As System.Windows.Forms.TabPage
    Friend WithEvents cbxNachbegutachtung As System.Windows.Forms.CheckBox
    Friend WithEvents cbxNachtraeglicherBefundeingang As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents lbl_dateiname As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a TextBox, not a date picker, so the date arrives as free text and is not checked by
    ''' the control.
    ''' </summary>
    Friend WithEvents txtDatumAerztlicheBegutachtung As System.Windows.Forms.TextBox
    Friend WithEvents lbl_gutachtenveranlasser As System.Windows.Forms.Label
    Friend WithEvents comGutachtenVeranlasser As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents comBegutachtendeStelle As System.Windows.Forms.ComboBox
    Friend WithEvents tabcHaupt As System.Windows.Forms.TabControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents comVorlage As System.Windows.Forms.ComboBox
    Friend WithEvents cbxFahrgastBefoerderung As System.Windows.Forms.CheckBox
    Friend WithEvents cbxMalt As System.Windows.Forms.CheckBox
    Friend WithEvents cbxCannabisVerhaltensmodul As System.Windows.Forms.CheckBox
    Friend WithEvents tabp_gutachten_erstellen As System.Windows.Forms.TabPage
    Friend WithEvents btnGutachtenErstellen As System.Windows.Forms.Button
    Friend WithEvents cbxDiagnosenMitgeteilt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSuchbegriff As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These three are plain Private fields, not WithEvents, so no Handles clause can bind to their
    ''' events. They are created with the form, before its controls raise events.
    ''' </summary>
    Private Tools As New cTools
    Private Dialog As New cDialog
    ''' <summary>
    ''' Each new form gets its own instance of each of these three objects, because the initializers
    ''' run once per form.
    ''' </summary>
    Private ProgrammParameter As New cProgrammParameter

End Class
