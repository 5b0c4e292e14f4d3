' Records audio through the Windows MCI string interface and saves it as a WAV file. Start opens a
' new waveaudio device under the alias "file", sets its PCM format from the properties and begins
' recording. Stop stops that same alias, saves it and closes it. Start must come before Stop; the
' format properties are read only when Start runs, and the path only when Stop runs.
Imports System.Runtime.InteropServices

Public Class MciRecorder
    ''' <summary>
    ''' The ANSI entry point is used, so commands and the path pass in the system code page; a zero
    ''' return means success and anything else is an MCI error code.
    ''' </summary>
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" _
            (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, _
            ByVal uReturnLength As UInteger, ByVal hwndCallback As Integer) As Integer
    Private _SampleRate As Integer = 16000
    Private _BitperSample As Integer = 16
    Private _Channels As Int16 = 1
    Private _PathWaveFile As String = _
                       System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) _
                       & "\SolreZo\W-RepPro\recvoice.wav"


    Property SampleRate() As Integer
        Get
            Return _SampleRate
        End Get
        Set(value As Integer)
            _SampleRate = value
        End Set
    End Property

    Property BitperSample() As Integer
        Get
            Return _BitperSample
        End Get
        Set(value As Integer)
            _BitperSample = value
        End Set
    End Property

    Property Channels() As Int16
        Get
            Return _Channels
        End Get
        Set(value As Int16)
            _Channels = value
        End Set
    End Property

    Property PathWaveFile() As String
        Get
            Return _PathWaveFile
        End Get
        Set(value As String)
            _PathWaveFile = value
        End Set
    End Property


    Sub Start()
        Dim ByteperSec As Integer
        Dim BlockAlign As Integer

        ' With the defaults, 16 bits × 1 channel × 16000 Hz / 8 gives 32000 bytes per second, and
        ' 16 × 1 / 8 gives a block alignment of 2.
        ByteperSec = CInt(Me.BitperSample * Me.Channels * Me.SampleRate / 8)
        BlockAlign = CInt(Me.BitperSample * Me.Channels / 8)

        Dim cmd As String, parameter As String
        cmd = "set file time format milliseconds channels " & Me.Channels & " "
        cmd &= "samplespersec " & Me.SampleRate & " "
        cmd &= "bytespersec " & ByteperSec & " "
        cmd &= "alignment " & BlockAlign & " "
        cmd &= "bitspersample " & Me.BitperSample

        ' The return codes of these three calls are ignored. Calling Start twice without Stop
        ' reopens an alias that is still in use.
        Call mciSendString("open new type waveaudio alias file", "", 0, 0)
        Call mciSendString(cmd, "", 0, 0)
        Call mciSendString("record file", "", 0, 0)
    End Sub

    Sub [Stop]()
        Dim ret As Integer
        Call mciSendString("stop file", "", 0, 0)
        ' Quotes keep a path containing spaces as one argument; the target folder is not created
        ' here. A missing folder, or a device that did not open, makes the save fail, and that is
        ' raised once the device is closed.
        ret = mciSendString("save file """ & _PathWaveFile & """", "", 0, 0)
        ' Closing before the check releases the device even when the save failed.
        Call mciSendString("close file", "", 0, 0)
        If ret <> 0 Then
            Throw New IO.IOException("MCI error " & ret & ": the recording was not saved to " & _PathWaveFile)
        End If
    End Sub
End Class
