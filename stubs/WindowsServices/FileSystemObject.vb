' Stand-in for the Windows scripting runtime's FileSystemObject, which no COM serves here.
' It holds only what clsReg calls: GetDrive, and the drive's IsReady and SerialNumber, both
' read from the volume itself.
Namespace Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        Public Function GetDrive(ByVal DriveSpec As String) As Drive
            Return New Drive(DriveSpec)
        End Function
    End Class

    Public Class Drive
        Private ReadOnly path As String

        Public Sub New(ByVal path As String)
            Me.path = path
        End Sub

        Public ReadOnly Property IsReady As Boolean
            Get
                Return New DriveInfo(path).IsReady
            End Get
        End Property

        ' The file system's id, as statvfs gives it, cut to 32 bits like a volume serial.
        Public ReadOnly Property SerialNumber As Integer
            Get
                Dim buf As Statvfs
                UnixMarshal.ThrowExceptionForLastErrorIf(Syscall.statvfs(path, buf))
                Return BitConverter.ToInt32(BitConverter.GetBytes(buf.f_fsid), 0)
            End Get
        End Property
    End Class
End Namespace
