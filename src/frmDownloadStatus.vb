' Declares the frmDownloadStatus class, which defines no members or behavior here.
Imports System.Windows.Forms

Public Class frmDownloadStatus

End Class
