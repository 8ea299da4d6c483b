<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmParagraph14
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnGutachtenErstellen As Button

    ''' <summary>
    ''' These three fields are not WithEvents, so no Handles clause can bind to their events.
    ''' They are created with the form, before its controls raise events.
    ''' </summary>
    Private Tools As New cTools
    Private Dialog As New cDialog
    Private ProgrammParameter As New cProgrammParameter
End Class
