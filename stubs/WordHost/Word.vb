' Stand-in of the word processor's object model (Microsoft.Office.Interop.Word): only the members the
' add-in calls. The document is plain text that, as in Word, always ends with one final paragraph
' mark (CR); ranges stay live across edits, and Find replaces one match at a time.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdReplace
        wdReplaceNone = 0
        wdReplaceOne = 1
        wdReplaceAll = 2
    End Enum

    Public Class Application
        Public ReadOnly Property ActiveDocument As New Document
        Public ReadOnly Property Selection As Selection = New Selection(ActiveDocument)
    End Class

    Public Class Document
        Private _text As String = vbCr
        Private ReadOnly ranges As New List(Of WeakReference(Of Range))
        ''' <summary>Start and end of the selection shown by the host window.</summary>
        Public SelStart As Integer, SelEnd As Integer
        ''' <summary>Raised after every change of the text or of the selection.</summary>
        Public Event Changed As EventHandler

        Public ReadOnly Property Content As String
            Get
                Return _text
            End Get
        End Property

        Public Function Range(Optional start As Object = Nothing, Optional [end] As Object = Nothing) As Range
            Dim r As New Range(Me, If(start Is Nothing, 0, CInt(start)), If([end] Is Nothing, _text.Length, CInt([end])))
            ranges.Add(New WeakReference(Of Range)(r))
            Return r
        End Function

        ''' <summary>
        ''' Replaces [start, end) with text. Line breaks become paragraph marks, the final paragraph
        ''' mark is never removed, and every live range moves with the text around it. Returns the
        ''' position after the inserted text.
        ''' </summary>
        Friend Function Replace(start As Integer, [end] As Integer, text As String) As Integer
            text = text.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
            [end] = Math.Min([end], _text.Length - 1)
            start = Math.Min(start, [end])
            _text = _text.Substring(0, start) & text & _text.Substring([end])
            Dim delta = text.Length - ([end] - start)
            Dim r As Range = Nothing
            For Each w In ranges.ToArray()
                If Not w.TryGetTarget(r) Then
                    ranges.Remove(w)
                Else
                    r.MoveWith(start, [end], delta)
                End If
            Next
            SelStart = Move(SelStart, start, [end], delta)
            SelEnd = Move(SelEnd, start, [end], delta)
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return start + text.Length
        End Function

        Friend Shared Function Move(pos As Integer, start As Integer, [end] As Integer, delta As Integer) As Integer
            If pos >= [end] Then Return pos + delta
            Return Math.Min(pos, start)
        End Function

        Friend Sub SelectSpan(start As Integer, [end] As Integer)
            SelStart = start
            SelEnd = [end]
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>What the host window calls when the user types: the changed span is replaced.</summary>
        Public Sub SetTyped(text As String)
            text = text.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr) & vbCr
            Dim p = 0
            Do While p < text.Length - 1 AndAlso p < _text.Length - 1 AndAlso text(p) = _text(p)
                p += 1
            Loop
            Dim s = 0
            Do While s < text.Length - p AndAlso s < _text.Length - p AndAlso text(text.Length - 1 - s) = _text(_text.Length - 1 - s)
                s += 1
            Loop
            If text <> _text Then Replace(p, _text.Length - s, text.Substring(p, text.Length - p - s))
        End Sub
    End Class

    Public Class Range
        Private ReadOnly doc As Document
        Private _start As Integer, _end As Integer

        Friend Sub New(doc As Document, start As Integer, [end] As Integer)
            Me.doc = doc
            _start = start
            _end = [end]
            Find = New Find(Me)
        End Sub

        Public ReadOnly Property Find As Find

        Friend ReadOnly Property Document As Document
            Get
                Return doc
            End Get
        End Property

        Public Property Start As Integer
            Get
                Return _start
            End Get
            Set(value As Integer)
                _start = Math.Max(0, Math.Min(value, doc.Content.Length))
                If _end < _start Then _end = _start
            End Set
        End Property

        Public Property [End] As Integer
            Get
                Return _end
            End Get
            Set(value As Integer)
                _end = Math.Max(0, Math.Min(value, doc.Content.Length))
                If _start > _end Then _start = _end
            End Set
        End Property

        Public Property Text As String
            Get
                Return doc.Content.Substring(_start, _end - _start)
            End Get
            Set(value As String)
                Dim s = _start
                _end = doc.Replace(_start, _end, If(value, ""))
                _start = s
            End Set
        End Property

        Friend Sub MoveWith(start As Integer, [end] As Integer, delta As Integer)
            _start = Document.Move(_start, start, [end], delta)
            _end = Math.Max(_start, Document.Move(_end, start, [end], delta))
        End Sub

        Public Sub [Select]()
            doc.SelectSpan(_start, _end)
        End Sub

        Public Sub Copy()
            Clipboard.SetText(Text.Replace(vbCr, vbCrLf))
        End Sub

        ''' <summary>Replaces the range with the clipboard text; the range becomes the pasted text.</summary>
        Public Sub Paste()
            Text = Clipboard.GetText()
        End Sub

        Public Sub Delete()
            Text = ""
        End Sub
    End Class

    Public Class Replacement
        Public Property Text As String = ""
    End Class

    Public Class Find
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public ReadOnly Property Replacement As New Replacement

        Public Sub ClearFormatting()
        End Sub

        ''' <summary>
        ''' Looks for FindText inside the range, or forward to the end of the document when the range
        ''' is collapsed; the final paragraph mark is never matched. On a match the range becomes the
        ''' match, or the replacement text when Replace is wdReplaceOne, and True is returned.
        ''' </summary>
        Public Function Execute(Optional FindText As Object = Nothing, Optional MatchCase As Object = False,
                                Optional Replace As Object = WdReplace.wdReplaceNone) As Boolean
            Dim doc As String = range.Document.Content
            Dim limit = If(range.Start = range.End, doc.Length - 1, Math.Min(range.End, doc.Length - 1))
            Dim what = CStr(FindText)
            If what = "" OrElse limit <= range.Start Then Return False
            Dim pos = doc.IndexOf(what, range.Start, limit - range.Start,
                                  If(CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
            If pos < 0 Then Return False
            range.Start = pos
            range.End = pos + what.Length
            If CType(Replace, WdReplace) <> WdReplace.wdReplaceNone Then range.Text = Replacement.Text
            Return True
        End Function
    End Class

    Public Class Selection
        Private ReadOnly doc As Document

        Friend Sub New(doc As Document)
            Me.doc = doc
        End Sub

        Public ReadOnly Property Text As String
            Get
                Return doc.Content.Substring(doc.SelStart, doc.SelEnd - doc.SelStart)
            End Get
        End Property

        ''' <summary>Replaces the selection with the clipboard text and puts the caret after it.</summary>
        Public Sub Paste()
            Dim after = doc.Range(doc.SelStart, doc.SelEnd)
            after.Paste()
            doc.SelectSpan(after.End, after.End)
        End Sub
    End Class
End Namespace
