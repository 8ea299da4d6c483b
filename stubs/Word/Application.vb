' Plain stand-in for Microsoft Word's interop assembly (no Word here): a document is a UTF-8 text file, templates are text files named .docx.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    ''' <summary>
    ''' A plain class, not a COM object. The start command registers HKEY_CLASSES_ROOT\Word.Application
    ''' (with CurVer) in Mono's registry, which is all the program checks to see whether Word is there.
    ''' </summary>
    <ProgId("Word.Application")>
    Public Class Application

        Public Sub New()
            Documents = New Documents(Me)
        End Sub

        Public Property Visible As Boolean

        Public ReadOnly Property Documents As Documents

        Public ReadOnly Property Name As String
            Get
                Return "Microsoft Word"
            End Get
        End Property

        Public ReadOnly Property Version As String
            Get
                Return "16.0"
            End Get
        End Property

        ''' <summary>
        ''' Without SaveChanges nothing is saved (Word would ask).
        ''' </summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            For Each _Dokument In New List(Of Document)(Documents.Liste)
                _Dokument.Close(SaveChanges)
            Next
            Visible = False
        End Sub

    End Class

    Public Class Documents

        Private ReadOnly _Anwendung As Application
        Friend ReadOnly Liste As New List(Of Document)

        Friend Sub New(PiAnwendung As Application)
            _Anwendung = PiAnwendung
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        ''' <summary>
        ''' 1-based, as in Word.
        ''' </summary>
        Default Public ReadOnly Property Item(Index As Integer) As Document
            Get
                Return Liste(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' A new, empty document without a file name. A template, if given, supplies the starting text.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing, Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim _Inhalt As String = ""
            If Template IsNot Nothing AndAlso CStr(Template) <> "" Then _Inhalt = Document.LiesDatei(CStr(Template))
            Dim _Dokument As New Document(_Anwendung, Nothing, _Inhalt, False)
            Liste.Add(_Dokument)
            Return _Dokument
        End Function

        ''' <summary>
        ''' Passwords are accepted and ignored: a text file has none.
        ''' </summary>
        Public Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                             Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                             Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Encoding As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim _Pfad As String = Path.GetFullPath(CStr(FileName))
            Dim _Schreibgeschuetzt As Boolean = [ReadOnly] IsNot Nothing AndAlso CBool([ReadOnly])
            Dim _Dokument As New Document(_Anwendung, _Pfad, Document.LiesDatei(_Pfad), _Schreibgeschuetzt)
            Liste.Add(_Dokument)
            Return _Dokument
        End Function

    End Class

    Public Class Document

        Private ReadOnly _Anwendung As Application
        Private _FullName As String
        Private _ReadOnly As Boolean

        ''' <summary>
        ''' The whole text of the document.
        ''' </summary>
        Friend Inhalt As String

        Friend Sub New(PiAnwendung As Application, PiPfad As String, PiInhalt As String, PiReadOnly As Boolean)
            _Anwendung = PiAnwendung
            _FullName = PiPfad
            Inhalt = PiInhalt
            _ReadOnly = PiReadOnly
        End Sub

        Friend Shared Function LiesDatei(PiPfad As String) As String
            Return File.ReadAllText(PiPfad, Encoding.UTF8)
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return _Anwendung
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                If _FullName Is Nothing Then Return Name
                Return _FullName
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                If _FullName Is Nothing Then Return "Dokument" & (_Anwendung.Documents.Liste.IndexOf(Me) + 1).ToString
                Return System.IO.Path.GetFileName(_FullName)
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                If _FullName Is Nothing Then Return ""
                Return System.IO.Path.GetDirectoryName(_FullName)
            End Get
        End Property

        Public ReadOnly Property [ReadOnly] As Boolean
            Get
                Return _ReadOnly
            End Get
        End Property


        ''' <summary>
        ''' The main text story, from 0 to the end of the text.
        ''' </summary>
        Public ReadOnly Property Content As Range
            Get
                Return New Range(Me, 0, Inhalt.Length)
            End Get
        End Property

        Public Function Range(Optional Start As Object = Nothing, Optional [End] As Object = Nothing) As Range
            Dim _Start As Integer = If(Start Is Nothing, 0, Convert.ToInt32(Start))
            Dim _Ende As Integer = If([End] Is Nothing, Inhalt.Length, Convert.ToInt32([End]))
            Return New Range(Me, _Start, _Ende)
        End Function

        ''' <summary>
        ''' Writes the text as UTF-8 to FileName; the document then belongs to that file. Format options are ignored.
        ''' </summary>
        Public Sub SaveAs2(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing, Optional LockComments As Object = Nothing,
                           Optional Password As Object = Nothing, Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing)
            Dim _Pfad As String = If(FileName Is Nothing, Nothing, CStr(FileName))
            If String.IsNullOrEmpty(_Pfad) Then _Pfad = Name
            _FullName = System.IO.Path.GetFullPath(_Pfad)
            _ReadOnly = False
            Save()
        End Sub

        Public Sub Save()
            If _FullName Is Nothing Then Throw New InvalidOperationException("Das Dokument hat noch keinen Dateinamen; bitte SaveAs2 verwenden.")
            If _ReadOnly Then Throw New IOException($"Das Dokument {_FullName} ist schreibgeschützt geöffnet.")
            File.WriteAllText(_FullName, Inhalt, New UTF8Encoding(False))
        End Sub

        ''' <summary>
        ''' Saves only when SaveChanges is True or WdSaveOptions.wdSaveChanges.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            If SollSpeichern(SaveChanges) Then Save()
            _Anwendung.Documents.Liste.Remove(Me)
        End Sub

        Private Shared Function SollSpeichern(PiSaveChanges As Object) As Boolean
            If PiSaveChanges Is Nothing Then Return False
            If TypeOf PiSaveChanges Is Boolean Then Return CBool(PiSaveChanges)
            Return Convert.ToInt32(PiSaveChanges) = WdSaveOptions.wdSaveChanges
        End Function

    End Class

End Namespace
