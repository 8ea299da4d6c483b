<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmParagraph14
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnGutachtenErstellen As Button

    ''' <summary>
    ''' These three fields are not WithEvents, so no Handles clause can bind to their events.
    ''' Nothing in this declaration creates them, so each is Nothing until it is assigned, and any
    ''' use before that throws a NullReferenceException.
    ''' </summary>
    Private Tools As cTools
    Private Dialog As cDialog
    Private ProgrammParameter As cProgrammParameter
End Class
