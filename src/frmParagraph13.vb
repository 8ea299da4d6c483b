<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmParagraph13
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents comGutachtenVeranlasser As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents comBegutachtendeStelle As ComboBox
    Friend WithEvents tabcHaupt As TabControl
    Friend WithEvents Label1 As Label
    Friend WithEvents comVorlage As ComboBox
    Friend WithEvents cbxFahrgastBefoerderung As CheckBox
    Friend WithEvents cbxMalt As CheckBox
    Friend WithEvents cbxCannabisVerhaltensmodul As CheckBox
    Friend WithEvents cbxHaarprobeAlkohol As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cbxUrinprobeAlkohol As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents cbxEmpfehlungen As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents tabp_gutachten_erstellen As TabPage
    Friend WithEvents btnGutachtenErstellen As Button

    ''' <summary>
    ''' Tools, Dialog and ProgrammParameter are not declared WithEvents. They are created with the
    ''' form, before its controls raise events.
    ''' </summary>
    Private Tools As New cTools
    ''' <summary> Die Klasse mit den häufig gebrauchten Dialogen.
    ''' </summary>
    Private Dialog As New cDialog

    ''' <summary>Die Programm-Parameter-Klasse.</summary>
    Private ProgrammParameter As New cProgrammParameter

End Class
