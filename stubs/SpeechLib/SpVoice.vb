' Stand-in for SAPI 5's SpVoice (Interop.SpeechLib): the voices are eSpeak NG's, speech goes to a WAV
' file in the temp folder (no sound device here) and the Word/EndStream events follow its timing.
Imports System.Collections.ObjectModel
Imports System.Threading

Namespace SpeechLib

    Public Enum SpeechVoiceSpeakFlags
        SVSFlagsAsync = 1
        SVSFPurgeBeforeSpeak = 2
    End Enum

    Public Class SpObjectToken
        Friend ReadOnly Id As String
        Private ReadOnly Name As String
        Private ReadOnly Language As String

        Friend Sub New(Id As String, Name As String, Language As String)
            Me.Id = Id
            Me.Name = Name
            Me.Language = Language
        End Sub

        ' Only "Language" is asked for: the voice's LCID in hexadecimal, e.g. "411" Japanese, "409" English (US).
        Public Function GetAttribute(AttributeName As String) As String
            Return If(AttributeName = "Language", Language, "")
        End Function

        Public Function GetDescription(Optional Locale As Integer = 0) As String
            Return Name
        End Function
    End Class

    Public Class SpVoice
        Public Event Word(StreamNumber As Integer, StreamPosition As Object, CharacterPosition As Integer, Length As Integer)
        Public Event EndStream(StreamNumber As Integer, StreamPosition As Object)

        ' Events are raised on the thread that created the voice (the UI thread).
        Private ReadOnly ui As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext)
        Private streams As Integer
        ' Set by a purge: the streams started before it stop and raise nothing more (no EndStream).
        Private halt As New ManualResetEvent(False)

        Public Property Voice As SpObjectToken = Espeak.Voices.FirstOrDefault()

        ' The callers ask for every voice (""): the attribute filters are not applied.
        Public Function GetVoices(Optional RequiredAttributes As String = "", Optional OptionalAttributes As String = "") As ReadOnlyCollection(Of SpObjectToken)
            Return Espeak.Voices
        End Function

        ' Always asynchronous, as the callers ask: returns at once, the stream's events follow.
        Public Function Speak(Text As String, Optional Flags As SpeechVoiceSpeakFlags = 0) As Integer
            If (Flags And SpeechVoiceSpeakFlags.SVSFPurgeBeforeSpeak) <> 0 Then
                halt.Set()
                halt = New ManualResetEvent(False)
            End If
            If String.IsNullOrEmpty(Text) Then Return 0
            streams += 1
            Dim n = streams, h = halt, id = Voice.Id
            Dim t As New Thread(Sub() Run(n, Text, id, h)) With {.IsBackground = True}
            t.Start()
            Return n
        End Function

        Private Sub Run(n As Integer, text As String, voiceId As String, h As ManualResetEvent)
            Dim words = Espeak.Words(text)
            Dim marks(words.Count - 1) As Integer
            Dim rate As Integer
            Dim bytes = Espeak.Synth(text, words, voiceId, marks, rate, h)
            If bytes < 0 Then Exit Sub
            ' Play the stream back in real time: each word when its mark is reached, EndStream at the end.
            Dim clock = Stopwatch.StartNew()
            For i = 0 To words.Count - 1
                Dim w = words(i), at = marks(i)
                If h.WaitOne(Math.Max(0, at - CInt(clock.ElapsedMilliseconds))) Then Exit Sub
                Raise(h, Sub() RaiseEvent Word(n, CLng(at) * rate \ 1000 * 2, w.Index, w.Length))
            Next
            If h.WaitOne(Math.Max(0, CInt(bytes * 500 \ rate) - CInt(clock.ElapsedMilliseconds))) Then Exit Sub
            Raise(h, Sub() RaiseEvent EndStream(n, bytes))
        End Sub

        Private Sub Raise(h As ManualResetEvent, e As Action)
            ui.Post(Sub(state) If Not h.WaitOne(0) Then e(), Nothing)
        End Sub
    End Class

End Namespace
