' The add-in's MeCab wrapper: calls the MeCab library (libmecab) with its default dictionary
' and settings (mecabrc).
Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' One MeCab tagger. Parse returns MeCab's standard output: a "surface<TAB>features" line per
''' token and a closing "EOS" line.
''' </summary>
Public Class MeCab
    Implements IDisposable

    Private Const LibMeCab As String = "libmecab.so.2"

    <DllImport(LibMeCab)>
    Private Shared Function mecab_new2(ByVal arg() As Byte) As IntPtr
    End Function
    <DllImport(LibMeCab)>
    Private Shared Function mecab_sparse_tostr(ByVal mecab As IntPtr, ByVal str() As Byte) As IntPtr
    End Function
    <DllImport(LibMeCab)>
    Private Shared Function mecab_strerror(ByVal mecab As IntPtr) As IntPtr
    End Function
    <DllImport(LibMeCab)>
    Private Shared Sub mecab_destroy(ByVal mecab As IntPtr)
    End Sub

    Private _tagger As IntPtr

    ''' <summary>Creates the tagger; throws when MeCab cannot start (no dictionary, no mecabrc).</summary>
    Public Sub New()
        _tagger = mecab_new2(ToUtf8(""))
        If _tagger = IntPtr.Zero Then
            Throw New InvalidOperationException("MeCab: " & FromUtf8(mecab_strerror(IntPtr.Zero)))
        End If
    End Sub

    ''' <summary>Tags text; LF separates the lines of the result, which ends in "EOS" and LF.</summary>
    Public Function Parse(ByVal text As String) As String
        Dim result As IntPtr = mecab_sparse_tostr(_tagger, ToUtf8(text))
        If result = IntPtr.Zero Then
            Throw New InvalidOperationException("MeCab: " & FromUtf8(mecab_strerror(_tagger)))
        End If
        Return FromUtf8(result)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _tagger <> IntPtr.Zero Then
            mecab_destroy(_tagger)
            _tagger = IntPtr.Zero
        End If
    End Sub

    ''' <summary>The text as a NUL-terminated UTF-8 string.</summary>
    Private Shared Function ToUtf8(ByVal text As String) As Byte()
        Return Encoding.UTF8.GetBytes(text & vbNullChar)
    End Function

    ''' <summary>Reads a NUL-terminated UTF-8 string owned by MeCab.</summary>
    Private Shared Function FromUtf8(ByVal p As IntPtr) As String
        Dim n As Integer = 0
        Do While Marshal.ReadByte(p, n) <> 0
            n += 1
        Loop
        Dim bytes(n - 1) As Byte
        Marshal.Copy(p, bytes, 0, n)
        Return Encoding.UTF8.GetString(bytes)
    End Function
End Class
