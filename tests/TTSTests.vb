''' <summary>The read-aloud pane, with the SpeechLib stand-in.</summary>
Public Class TTSTests
    ''' <summary>
    ''' Types text, clicks Play and records each word as the selection moves onto it. A word is
    ''' added only when it differs from the last one, so repeated polls of the same highlight count
    ''' once. Polling ends when Play is enabled again, or, if stopAfter is positive, once that many
    ''' words have been seen.
    ''' </summary>
    Private Shared Function Spoken(pane As UserControlTTS, text As String, stopAfter As Integer) As List(Of String)
        Harness.Type(text)
        Dim doc = Harness.Host.Application.ActiveDocument
        Dim words As New List(Of String)
        pane.TSBtnTTSPlay.PerformClick()
        Harness.WaitUntil(Function()
                              Dim word = Harness.Host.Application.Selection.Text
                              If word <> "" AndAlso (words.Count = 0 OrElse words.Last() <> word) Then words.Add(word)
                              Return pane.TSBtnTTSPlay.Enabled OrElse (stopAfter > 0 AndAlso words.Count = stopAfter)
                          End Function, 30)
        Return words
    End Function

    Public Shared Sub ReadsEachWordThenStopsOrEnds()
        Harness.Ribbon.TTSPlanes(True)
        Try
            Dim pane = Harness.Ribbon.usercontrolTTSp
            ' Two voices are expected. The English and Japanese ones are picked by the start of
            ' their names.
            Harness.Check(pane.TSComBTTS.Items.Count = 2, "a Japanese and an English voice")
            pane.TSComBTTS.SelectedIndex = pane.TSComBTTS.Items.Cast(Of String)().ToList().FindIndex(Function(v) v.StartsWith("English"))
            Dim words = Spoken(pane, "Good morning all. See you soon.", 0)
            Harness.Check(words.SequenceEqual({"Good", "morning", "all", "See", "you", "soon"}), "each word selected, got " & String.Join("|", words))
            ' When reading ends, the caret is left at the end of the document.
            Harness.Check(Harness.Host.Application.ActiveDocument.SelStart = Harness.DocumentText.Length, "caret at the end")
            ' Polling stops after the second word and Stop is clicked. After the one-second wait,
            ' the selection must still be "two", so no later word was highlighted.
            Dim part = Spoken(pane, "One two three four five six seven eight nine ten.", 2)
            pane.TSBtnTTSStop.PerformClick()
            Harness.Check(pane.TSBtnTTSPlay.Enabled AndAlso part.Count = 2, "stopped midway")
            Harness.WaitUntil(Function() False, 1)
            Harness.Check(Harness.Host.Application.Selection.Text = "two", "no word after stop")
            pane.TSComBTTS.SelectedIndex = pane.TSComBTTS.Items.Cast(Of String)().ToList().FindIndex(Function(v) v.StartsWith("Japanese"))
            Harness.Check(Spoken(pane, "今日は晴れです。", 0).Count > 1, "Japanese read")
            ' An empty document gives a single message instead of starting to read.
            Harness.Check(Harness.Boxes(Sub() Spoken(pane, "", 0)).SequenceEqual({"テキストが入力されていません。"}), "empty document")
        Finally
            Harness.Ribbon.TTSPlanes(False)
        End Try
    End Sub
End Class
