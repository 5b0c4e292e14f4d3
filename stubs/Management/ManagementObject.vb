' Stand-in for System.Management's ManagementObject (Mono's Properties throws
' NotImplementedException): the one WMI object the add-in reads, Win32_LogicalDisk="C:", whose
' VolumeSerialNumber comes from the id of this machine's root filesystem.
Imports Mono.Unix.Native

Namespace System.Management

    ''' <summary>A WMI object by its path; Properties holds its values.</summary>
    Public Class ManagementObject
        Implements IDisposable

        Private ReadOnly _path As String

        Public Sub New(ByVal path As String)
            _path = path
        End Sub

        ''' <summary>
        ''' The object's properties. The C: disk is the root filesystem: its VolumeSerialNumber is
        ''' the low 32 bits of the filesystem id (statvfs f_fsid) as 8 uppercase hex digits, as
        ''' Windows shows a volume serial. Any other object or property has the value Nothing.
        ''' </summary>
        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                If String.Equals(_path, "Win32_LogicalDisk=""C:""", StringComparison.OrdinalIgnoreCase) Then
                    Dim fs As Statvfs = Nothing
                    If Syscall.statvfs("/", fs) = 0 Then
                        values("VolumeSerialNumber") = (fs.f_fsid And &HFFFFFFFFUL).ToString("X8")
                    End If
                End If
                Return New PropertyDataCollection(values)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PropertyDataCollection
        Private ReadOnly _values As Dictionary(Of String, Object)

        Friend Sub New(ByVal values As Dictionary(Of String, Object))
            _values = values
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As PropertyData
            Get
                Dim value As Object = Nothing
                _values.TryGetValue(propertyName, value)
                Return New PropertyData(value)
            End Get
        End Property
    End Class

    Public Class PropertyData
        Public ReadOnly Property Value As Object

        Friend Sub New(ByVal value As Object)
            Me.Value = value
        End Sub
    End Class

End Namespace
