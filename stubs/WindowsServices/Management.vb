' Stand-in for System.Management: WMI is a Windows service, and Mono's System.Management throws
' NotImplementedException. It knows the two classes that clsReg asks for, Win32_DiskDrive and
' Win32_PhysicalMedia, and reports this machine's disks under /sys/block, each with the
' SerialNumber that Linux shows for it, or none where it shows none.
Namespace System.Management

    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Select Case className.ToLowerInvariant()
                Case "win32_diskdrive", "win32_physicalmedia"
                Case Else
                    Throw New ArgumentException("Invalid class " & className)
            End Select
            Dim disks As New ManagementObjectCollection
            For Each block In Directory.GetDirectories("/sys/block")
                If Directory.Exists(Path.Combine(block, "device")) Then
                    disks.Add(New ManagementObject(ReadSerial(block)))
                End If
            Next
            Return disks
        End Function

        Private Shared Function ReadSerial(ByVal block As String) As String
            For Each name In {Path.Combine(block, "device", "serial"), Path.Combine(block, "serial")}
                Dim serial = If(File.Exists(name), File.ReadAllText(name).Trim(), "")
                If serial <> "" Then Return serial
            Next
            Return Nothing
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal serialNumber As String)
            properties("SerialNumber") = serialNumber
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property
    End Class
End Namespace
