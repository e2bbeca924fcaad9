''' <summary>
''' Checks that IsMainValid returns False for a folder with no pass file, and for a pass file not
''' made for this machine, where it must also delete temp.enc; each test works in its own temporary
''' folder, which Dispose deletes afterwards.
''' </summary>
Public Class ClsRegTests
    Implements IDisposable

    ''' <summary>
    ''' The trailing "/" lets the tests build paths by plain concatenation, as in folder &amp;
    ''' "user".
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & "/"

    <Fact>
    Public Sub FolderWithoutPassFileIsNotValid()
        Directory.CreateDirectory(folder)
        Assert.False(New clsRegMain.clsReg().IsMainValid("1234", folder, "/"))
    End Sub

    <Fact>
    Public Sub PassFileNotOfThisMachineIsNotValidAndTempIsRemoved()
        Directory.CreateDirectory(folder & "user")
        File.WriteAllText(folder & "user/PassFile.enc", "not this machine's key")
        File.WriteAllText(folder & "temp.enc", "stale")
        Assert.False(New clsRegMain.clsReg().IsMainValid("1234", folder, "/"))
        ' A failed check must still remove temp.enc.
        Assert.False(File.Exists(folder & "temp.enc"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub
End Class
