' Part of the SAPI stand-in: eSpeak NG's C library (libespeak-ng1, installed with Debian's espeak-ng),
' used in its synchronous mode for the voice list, the audio and the marks that time each word.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace SpeechLib

    Friend Module Espeak
        Private Delegate Function SynthCallback(wav As IntPtr, count As Integer, events As IntPtr) As Integer
        Private Declare Function espeak_Initialize Lib "libespeak-ng.so.1" (output As Integer, buflength As Integer, path As IntPtr, options As Integer) As Integer
        Private Declare Function espeak_ListVoices Lib "libespeak-ng.so.1" (spec As IntPtr) As IntPtr
        Private Declare Function espeak_SetVoiceByName Lib "libespeak-ng.so.1" (name As String) As Integer
        Private Declare Sub espeak_SetSynthCallback Lib "libespeak-ng.so.1" (callback As SynthCallback)
        Private Declare Function espeak_Synth Lib "libespeak-ng.so.1" (text As Byte(), size As IntPtr, position As Integer, positionType As Integer,
                endPosition As Integer, flags As Integer, uniqueIdentifier As IntPtr, userData As IntPtr) As Integer
        Private Const AUDIO_OUTPUT_SYNCHRONOUS = 2, INITIALIZE_DONT_EXIT = &H8000, CHARS_UTF8 = 1, SSML_INPUT = &H10, EVENT_MARK = 3

        ' One synthesis at a time: the library is not re-entrant.
        Private ReadOnly sync As New Object
        Private ReadOnly callback As SynthCallback = AddressOf Received
        Private sampleRate As Integer
        Private voiceList As ReadOnlyCollection(Of SpObjectToken)
        Private output As BinaryWriter, marks() As Integer, halt As ManualResetEvent

        ' Words as the events report them. Spaced text (English) splits at spaces and punctuation,
        ' keeping inner apostrophes ("it's"). Japanese, which has no spaces, is cut at punctuation and
        ' where the script changes; a kanji, katakana or Latin/digit run takes the hiragana that follow
        ' it (okurigana, particles), and a hiragana run stands alone: 今日は|良い|天気です|これは|テストです.
        Private ReadOnly wordPattern As New Regex(
            "(?:[\p{IsCJKUnifiedIdeographs}々〆]+|[\p{IsKatakana}-[・]]+" &
            "|[\p{L}\p{N}-[\p{IsHiragana}\p{IsKatakana}\p{IsCJKUnifiedIdeographs}]]+(?:['’][\p{L}\p{N}-[\p{IsHiragana}\p{IsKatakana}\p{IsCJKUnifiedIdeographs}]]+)*)" &
            "[\p{IsHiragana}ー]*|[\p{IsHiragana}ー]+")

        Friend Function Words(text As String) As List(Of Match)
            Return wordPattern.Matches(text).Cast(Of Match).ToList()
        End Function

        Friend ReadOnly Property Voices As ReadOnlyCollection(Of SpObjectToken)
            Get
                SyncLock sync
                    If voiceList Is Nothing Then
                        sampleRate = espeak_Initialize(AUDIO_OUTPUT_SYNCHRONOUS, 0, IntPtr.Zero, INITIALIZE_DONT_EXIT)
                        If sampleRate <= 0 Then Throw New InvalidOperationException("eSpeak NG could not start.")
                        espeak_SetSynthCallback(callback)
                        ' A NULL-terminated array of espeak_VOICE: name, languages (a priority byte, then
                        ' the language), identifier.
                        Dim list As New List(Of SpObjectToken)
                        Dim p = espeak_ListVoices(IntPtr.Zero)
                        Do While Marshal.ReadIntPtr(p) <> IntPtr.Zero
                            Dim v = Marshal.ReadIntPtr(p)
                            list.Add(New SpObjectToken(Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(v, 2 * IntPtr.Size)),
                                                       Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(v)),
                                                       Lcid(Marshal.PtrToStringAnsi(IntPtr.Add(Marshal.ReadIntPtr(v, IntPtr.Size), 1)))))
                            p = IntPtr.Add(p, IntPtr.Size)
                        Loop
                        voiceList = list.AsReadOnly()
                    End If
                    Return voiceList
                End SyncLock
            End Get
        End Property

        ' "en-us" -> "409", "ja" -> ja-JP -> "411"; a language without a culture of its own here
        ' (en-us-nyc, en-029) gets "".
        Private Function Lcid(language As String) As String
            Try
                Dim c As New CultureInfo(language)
                If c.IsNeutralCulture Then c = CultureInfo.CreateSpecificCulture(language)
                Return Hex(c.LCID)
            Catch
                Return ""
            End Try
        End Function

        ' Speaks text with a mark before each word into SpVoice.wav in the temp folder; marks receives
        ' each word's time in ms. Returns the audio's size in bytes (16-bit mono at rate), or -1 when
        ' halted or failed.
        Friend Function Synth(text As String, words As List(Of Match), voiceId As String, marks() As Integer, ByRef rate As Integer, h As ManualResetEvent) As Long
            Dim ssml As New StringBuilder
            Dim pos = 0
            For i = 0 To words.Count - 1
                ssml.Append(Between(text.Substring(pos, words(i).Index - pos))).Append("<mark name=""").Append(i).Append("""/>")
                pos = words(i).Index
                marks(i) = -1
            Next
            ssml.Append(Between(text.Substring(pos)))
            Dim bytes = Encoding.UTF8.GetBytes(ssml.Append(ChrW(0)).ToString())
            SyncLock sync
                rate = sampleRate
                If voiceId Is Nothing OrElse espeak_SetVoiceByName(voiceId) <> 0 Then Return -1
                Using w As New BinaryWriter(File.Create(Path.Combine(Path.GetTempPath(), "SpVoice.wav")))
                    w.Write(New Byte(43) {})
                    output = w
                    Espeak.marks = marks
                    halt = h
                    Dim result = espeak_Synth(bytes, New IntPtr(bytes.Length), 0, 1, 0, CHARS_UTF8 Or SSML_INPUT, IntPtr.Zero, IntPtr.Zero)
                    output = Nothing
                    If result <> 0 OrElse h.WaitOne(0) Then Return -1
                    Dim size = CInt(w.BaseStream.Length - 44)
                    w.Seek(0, SeekOrigin.Begin)
                    w.Write(Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + size) : w.Write(Encoding.ASCII.GetBytes("WAVEfmt "))
                    w.Write(16) : w.Write(1S) : w.Write(1S) : w.Write(rate) : w.Write(rate * 2) : w.Write(2S) : w.Write(16S)
                    w.Write(Encoding.ASCII.GetBytes("data")) : w.Write(size)
                    ' A word whose mark never came is timed with the word before it.
                    For i = 0 To marks.Length - 1
                        If marks(i) < 0 Then marks(i) = If(i = 0, 0, marks(i - 1))
                    Next
                    Return size
                End Using
            End SyncLock
        End Function

        ' The text between two words for SSML. Its spaces become line feeds, which sound the same: after
        ' ". " eSpeak NG looks ahead for an abbreviation and drops the mark that follows.
        Private Function Between(s As String) As String
            Return Regex.Replace(SecurityElement.Escape(s), "\s", vbLf)
        End Function

        ' Called by espeak_Synth with each piece of audio and its events (x86-64 espeak_EVENT, 40 bytes:
        ' type at 0, ending the list when 0; audio_position in ms at 16; a mark's name at 32).
        Private Function Received(wav As IntPtr, count As Integer, events As IntPtr) As Integer
            If count > 0 Then
                Dim b(count * 2 - 1) As Byte
                Marshal.Copy(wav, b, 0, b.Length)
                output.Write(b)
            End If
            Do While events <> IntPtr.Zero AndAlso Marshal.ReadInt32(events) <> 0
                If Marshal.ReadInt32(events) = EVENT_MARK Then
                    marks(CInt(Marshal.PtrToStringAnsi(Marshal.ReadIntPtr(events, 32)))) = Marshal.ReadInt32(events, 16)
                End If
                events = IntPtr.Add(events, 40)
            Loop
            Return If(halt.WaitOne(0), 1, 0)
        End Function
    End Module

End Namespace
