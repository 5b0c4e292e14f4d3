''' <summary>Punctuation, line breaks, spaces and timestamps, each behind its licence check.</summary>
Public Class CleanUpTests
    Private Const Passage As String = "えーと今日は晴れですね明日は雨が降るでしょうそれでは会議を始めます"

    ''' <summary>
    ''' The typed text replaces the whole document before job runs. Each message box job shows is
    ''' answered in turn from answers, and any box past those gets OK.
    ''' </summary>
    Private Shared Function Run(job As Action, text As String, ParamArray answers As DialogResult()) As List(Of String)
        Harness.Type(text)
        Return Harness.Boxes(job, answers)
    End Function

    Public Shared Sub PunctuationIsAddedByTheRulesAndUndone()
        Dim texts = Run(AddressOf Harness.Ribbon.kutotenmain, Passage, DialogResult.No)
        ' Exactly one box is expected, the undo offer, and answering No keeps the punctuated
        ' result.
        Harness.Check(texts.SequenceEqual({"元に戻しますか?"}), "the undo offer, got " & String.Join("|", texts))
        Harness.Check(Harness.DocumentText = "えーと、今日は、晴れですね。明日は、雨が降るでしょうそれでは、会議を始めます。" & vbCr, "punctuated, got " & Harness.DocumentText)
        ' A second paragraph is added here, so answering Yes must bring back the whole typed text,
        ' including that paragraph.
        Run(AddressOf Harness.Ribbon.kutotenmain, Passage & vbCr & "はい", DialogResult.Yes)
        Harness.Check(Harness.DocumentText = Passage & vbCr & "はい" & vbCr, "the original restored, got " & Harness.DocumentText)
    End Sub

    Public Shared Sub LineBreaksAreRemoved()
        ' All three paragraphs become one, but the expected text still ends in vbCr because the
        ' document's final paragraph mark is never removed.
        Run(AddressOf Harness.Ribbon.removecrmain, "一行目" & vbCr & "二行目" & vbCr & "三行目", DialogResult.No)
        Harness.Check(Harness.DocumentText = "一行目二行目三行目" & vbCr, "one paragraph, got " & Harness.DocumentText)
    End Sub

    Public Shared Sub SpacesAreRemoved()
        Run(AddressOf Harness.Ribbon.removespacemain, "今日は 晴れ　です", DialogResult.No)
        Harness.Check(Harness.DocumentText = "今日は晴れです" & vbCr, "no spaces, got " & Harness.DocumentText)
        ' Leading, trailing and mixed runs of half- and full-width spaces must all go.
        Run(AddressOf Harness.Ribbon.removespacemain, " 東京 　大阪　名古屋 ", DialogResult.No)
        Harness.Check(Harness.DocumentText = "東京大阪名古屋" & vbCr, "full-width spaces before half-width ones, got " & Harness.DocumentText)
    End Sub

    Public Shared Sub TimestampsAreRemovedAndUndone()
        Dim stamped = "12:34:56  はい" & vbCr & "12:35:02  そうです"
        Run(AddressOf Harness.Ribbon.removenummain, stamped, DialogResult.No)
        ' Each stamp goes with the first of the two spaces after it, which leaves one space before
        ' each reply.
        Harness.Check(Harness.DocumentText = " はい" & vbCr & " そうです" & vbCr, "no stamps, got " & Harness.DocumentText)
        Run(AddressOf Harness.Ribbon.removenummain, stamped, DialogResult.Yes)
        Harness.Check(Harness.DocumentText = stamped & vbCr, "restored, got " & Harness.DocumentText)
    End Sub

    Public Shared Sub EachSaysWhenThereIsNothingToDo()
        With Harness.Ribbon
            ' No answers are passed, so each check expects exactly one box, the job's
            ' nothing-found message, and that box is closed with OK.
            Harness.Check(Run(AddressOf .kutotenmain, "えーと、今日は、晴れですね。").SequenceEqual({"付与する句読点はありませんでした。"}), "no punctuation to add")
            Harness.Check(Run(AddressOf .removecrmain, "一行").SequenceEqual({"除去する改行は見付かりませんでした。"}), "no line break")
            Harness.Check(Run(AddressOf .removespacemain, "一行").SequenceEqual({"除去するスペースは見付かりませんでした。"}), "no space")
            Harness.Check(Run(AddressOf .removenummain, "一行").SequenceEqual({"除去するタイムラインは見付かりませんでした。"}), "no stamp")
            For Each job In New Action() {AddressOf .kutotenmain, AddressOf .removecrmain, AddressOf .removespacemain, AddressOf .removenummain}
                ' Single throws when there are zero boxes or several, so each job must show
                ' exactly one box for an empty document.
                Harness.Check(Run(job, "").Single().StartsWith("テキストが入力されていません"), "the empty-document message")
            Next
        End With
    End Sub
End Class
