' Plain stand-in for Microsoft Word's interop assembly (no Word here): a document is a UTF-8 text file, templates are text files named .docx.
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    Public Enum WdFindWrap
        wdFindStop = 0
        wdFindContinue = 1
        wdFindAsk = 2
    End Enum

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
        wdCollapseStart = 1
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
        wdSaveChanges = -1
        wdPromptToSaveChanges = -2
    End Enum

    Public Enum WdColorIndex
        wdByAuthor = -1
        wdNoHighlight = 0
        wdAuto = 0
        wdBlack = 1
        wdBlue = 2
        wdTurquoise = 3
        wdBrightGreen = 4
        wdPink = 5
        wdRed = 6
        wdYellow = 7
        wdWhite = 8
        wdDarkBlue = 9
        wdTeal = 10
        wdGreen = 11
        wdViolet = 12
        wdDarkRed = 13
        wdDarkYellow = 14
        wdGray50 = 15
        wdGray25 = 16
    End Enum

    ''' <summary>
    ''' A span [Start, End) of the document's text. Changing the text moves only this range's End;
    ''' other ranges of the same document are not shifted (Word would shift them).
    ''' </summary>
    Public Class Range

        Private _Start As Integer
        Private _Ende As Integer
        Private _Find As Find

        Friend Sub New(PiDokument As Document, PiStart As Integer, PiEnde As Integer)
            Document = PiDokument
            SetRange(PiStart, PiEnde)
        End Sub

        Public ReadOnly Property Document As Document

        Public Property Start As Integer
            Get
                Return _Start
            End Get
            Set(value As Integer)
                SetRange(value, Math.Max(value, _Ende))
            End Set
        End Property

        Public Property [End] As Integer
            Get
                Return _Ende
            End Get
            Set(value As Integer)
                SetRange(Math.Min(_Start, value), value)
            End Set
        End Property

        Friend Sub SetRange(Start As Integer, [End] As Integer)
            Dim _Laenge As Integer = Document.Inhalt.Length
            _Start = Math.Max(0, Math.Min(Start, _Laenge))
            _Ende = Math.Max(_Start, Math.Min([End], _Laenge))
        End Sub

        ''' <summary>
        ''' Setting replaces the span; the range then covers the new text.
        ''' </summary>
        Public Property Text As String
            Get
                Return Document.Inhalt.Substring(_Start, _Ende - _Start)
            End Get
            Set(value As String)
                If value Is Nothing Then value = ""
                Document.Inhalt = Document.Inhalt.Substring(0, _Start) & value & Document.Inhalt.Substring(_Ende)
                _Ende = _Start + value.Length
            End Set
        End Property

        ''' <summary>
        ''' Only recorded on this range: a text file has no highlighting.
        ''' </summary>
        Public Property HighlightColorIndex As WdColorIndex

        Public ReadOnly Property Find As Find
            Get
                If _Find Is Nothing Then _Find = New Find(Me)
                Return _Find
            End Get
        End Property

        Public ReadOnly Property Duplicate As Range
            Get
                Return New Range(Document, _Start, _Ende)
            End Get
        End Property

        Public Sub Collapse(Optional Direction As Object = Nothing)
            If Direction IsNot Nothing AndAlso Convert.ToInt32(Direction) = WdCollapseDirection.wdCollapseEnd Then
                _Start = _Ende
            Else
                _Ende = _Start
            End If
        End Sub

        Public Sub InsertAfter(Text As String)
            Document.Inhalt = Document.Inhalt.Insert(_Ende, If(Text, ""))
            _Ende += If(Text, "").Length
        End Sub

        Public Sub InsertParagraphAfter()
            InsertAfter(Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Replaces the span with the text of the file (a UTF-8 text file); the range then covers it.
        ''' </summary>
        Public Sub InsertFile(FileName As String, Optional Range As Object = Nothing, Optional ConfirmConversions As Object = Nothing,
                              Optional Link As Object = Nothing, Optional Attachment As Object = Nothing)
            Text = File.ReadAllText(FileName, Encoding.UTF8)
        End Sub

    End Class

    ''' <summary>
    ''' Searches forward only, as plain text; wildcards, whole words and formatting are not supported.
    ''' A found match redefines the range; the next Execute goes on after it up to the document end,
    ''' as it does from a collapsed range.
    ''' </summary>
    Public Class Find

        Private ReadOnly _Bereich As Range
        Private _Fortsetzen As Boolean

        Friend Sub New(PiBereich As Range)
            _Bereich = PiBereich
        End Sub

        Public Property Text As String = ""
        Public Property Forward As Boolean = True
        Public Property Wrap As WdFindWrap = WdFindWrap.wdFindStop
        Public Property MatchCase As Boolean
        Public Property Format As Boolean
        Public ReadOnly Property Found As Boolean

        Public Sub ClearFormatting()
            Format = False
        End Sub

        Public Function Execute() As Boolean

            Dim _Vergleich As StringComparison = If(Me.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            Dim _Dokument As Document = _Bereich.Document
            Dim _Von As Integer
            Dim _Bis As Integer

            If _Fortsetzen OrElse _Bereich.Start = _Bereich.End Then
                _Von = If(_Fortsetzen, _Bereich.End, _Bereich.Start)
                _Bis = _Dokument.Inhalt.Length
            Else
                _Von = _Bereich.Start
                _Bis = _Bereich.End
            End If

            Dim _Treffer As Integer = Suche(_Von, _Bis, _Vergleich)
            If _Treffer < 0 AndAlso Me.Wrap = WdFindWrap.wdFindContinue Then _Treffer = Suche(0, _Von, _Vergleich)

            _Found = _Treffer >= 0
            If Not _Found Then
                _Fortsetzen = False
                Return False
            End If

            _Bereich.SetRange(_Treffer, _Treffer + Text.Length)
            _Fortsetzen = True
            Return True
        End Function

        Private Function Suche(PiVon As Integer, PiBis As Integer, PiVergleich As StringComparison) As Integer
            If String.IsNullOrEmpty(Text) OrElse PiBis - PiVon < Text.Length Then Return -1
            Return _Bereich.Document.Inhalt.IndexOf(Text, PiVon, PiBis - PiVon, PiVergleich)
        End Function

    End Class

End Namespace
