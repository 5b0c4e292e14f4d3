' Reads the active Word document aloud with a SAPI voice and highlights each word as it is spoken.
' Load builds the voice list and captures the document; choosing a list entry sets the voice. Play
' speaks asynchronously, and the voice's Word and EndStream events move the selection and restore
' the buttons. On any error, each handler silently jumps to its L0 label.
Imports SpeechLib

Public Class UserControlTTS
    Private Const MB_TOPMOST As Integer = &H40000
    Private doc As Microsoft.Office.Interop.Word.Document
    Public WithEvents vox As SpVoice 'SAPIオブジェクト変数
    Private Sub UserControlTTS_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error GoTo L0
        'SAPIオブジェクトの作成 
        vox = New SpVoice
        'インストールされている音声エンジンのリストを取得 
        For i = 0 To vox.GetVoices("", "").Count - 1
            'インストールされている言語の自由度でコンボボックスを自動生成 
            If vox.GetVoices("", "").Item(i).GetAttribute("Language") = "411" Or vox.GetVoices("", "").Item(i).GetAttribute("Language") = "409" Then
                TSComBTTS.Items.Add(vox.GetVoices("", "").Item(i).GetDescription(0))
            End If

        Next i
        ' Captured once, so later switching to another document is not followed.
        doc = Globals.ThisAddIn.Application.ActiveDocument
        ' With no matching voice this raises, and the combo box stays empty.
        TSComBTTS.SelectedIndex = 0
L0:
    End Sub
    Private Sub TSComBTTS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSComBTTS.SelectedIndexChanged
        On Error GoTo L0

        For i = 0 To vox.GetVoices("", "").Count - 1
            ' The first voice with a matching description wins if two share one.
            If TSComBTTS.Items.Item(TSComBTTS.SelectedIndex) = vox.GetVoices("", "").Item(i).GetDescription(0) Then
                vox.Voice = vox.GetVoices("", "").Item(i)
                Exit Sub
            End If
        Next i


L0:
    End Sub

    Private Sub TSBtnTTSPlay_Click(sender As Object, e As EventArgs) Handles TSBtnTTSPlay.Click
        On Error GoTo L0

        Dim TextString As String
        Dim TextRange As Microsoft.Office.Interop.Word.Range

        TextRange = doc.Range
        TextString = TextRange.Text
        '文書の文字列を確認 
        If TextString = "" Or TextString = vbCr Then
            MsgBox("テキストが入力されていません。", MB_TOPMOST Or MsgBoxStyle.MsgBoxSetForeground, "W-RepPro")
            Exit Sub
        End If
        TSBtnTTSStop.Enabled = True
        TSBtnTTSPlay.Enabled = False


        Dim textToSpeak As String
        textToSpeak = TextString
        ' Word event offsets index this string and are used directly as document positions, so
        ' changing its length shifts the highlight.
        textToSpeak = textToSpeak.Replace(vbCrLf, vbLf)
        '音声出力 
        vox.Speak(textToSpeak, SpeechVoiceSpeakFlags.SVSFlagsAsync)

L0:

    End Sub
    Private Sub TSBtnTTSStop_Click(sender As Object, e As EventArgs) Handles TSBtnTTSStop.Click
        On Error GoTo L0

        TSBtnTTSStop.Enabled = False
        TSBtnTTSPlay.Enabled = True
        '読み上げを停止 
        vox.Speak(Nothing, SpeechVoiceSpeakFlags.SVSFPurgeBeforeSpeak)

L0:

    End Sub
    Private Sub vox_EndStream(ByVal StreamNumber As Integer, ByVal StreamPosition As Object) Handles vox.EndStream
        On Error GoTo L0

        TSBtnTTSStop.Enabled = False
        TSBtnTTSPlay.Enabled = True
        '文書の最後まで喋ったら 
        Dim TextRange As Microsoft.Office.Interop.Word.Range
        TextRange = doc.Range
        ' Collapsing to the document end clears the last word highlight.
        TextRange.Start = TextRange.End
        TextRange.Select()
L0:

    End Sub

    Private Sub vox_Word(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal CharacterPosition As Integer, ByVal Length As Integer) Handles vox.Word
        On Error GoTo L0

        '1単語ずつアクティブにする 
        Dim TextRange As Microsoft.Office.Interop.Word.Range
        TextRange = doc.Range
        TextRange.Start = CharacterPosition
        TextRange.End = CharacterPosition + Length
        TextRange.Select()
L0:


    End Sub
End Class
