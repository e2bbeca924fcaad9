Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
''' <summary>
''' Checks a machine-bound registration: it builds an identifier from the caller's pid, a drive
''' volume serial and a disk serial, encodes it into a temporary file, and compares that file's MD5
''' with the MD5 of PassFile.enc.
''' </summary>
Public Class clsReg
    Public path As String
    ''' <summary>
    ''' Drive letter set by IsMainValid and read by GetDriveVolumeNumber, so IsMainValid must assign
    ''' it before GetProdID runs.
    ''' </summary>
    Public Drivel As String
    ''' <summary>
    ''' Joins the trimmed pid, volume number and four-character disk suffix, e.g. "AB" + "12345" +
    ''' "7F3C" gives "AB123457F3C".
    ''' </summary>
    Private Function GetProdID(ByVal pid As Object) As String
        Dim hdserno As String
        Dim ComplID As String
        Dim ID As String
        Dim DriveVID As String
        DriveVID = pid
        ID = GetDriveVolumeNumber()
        hdserno = GetHDD("Win32_DiskDrive", "SerialNumber")
        ComplID = Trim(DriveVID) + Trim(ID) + Trim(hdserno)
        Return Trim(ComplID)
    End Function
    Private Function GetHDD(ByVal wmiclass As String, ByVal wmiproperty As String) As String

        Dim LocalHardDrive, ret_val, data As String
        Dim LocalMgmtClass As ManagementClass
        Dim PhysicalHD As ManagementObject

        Dim LocalDrives As ManagementObjectCollection
        Dim Partitions As ManagementObjectCollection

        LocalHardDrive = "" : ret_val = "" : data = ""

        LocalMgmtClass = New ManagementClass(wmiclass)
        LocalDrives = LocalMgmtClass.GetInstances
        Dim other As ManagementClass
        Dim PhysicalMedia As ManagementObject

        For Each PhysicalHD In LocalDrives
            ' LocalHardDrive stays empty inside this loop, so the test always passes; a drive
            ' whose property is missing throws on ToString, the exception is swallowed and the
            ' next drive is tried.
            If LocalHardDrive = "" Then
                Try
                    ret_val = PhysicalHD.Item(wmiproperty).ToString
                    Exit For
                Catch e As Exception
                End Try
            End If
        Next
        ' Falls back to the first readable Win32_PhysicalMedia serial, and then to the fixed
        ' "AAAA" when none can be read.
        If ret_val = "" Then
            other = New ManagementClass("win32_physicalmedia")
            Partitions = other.GetInstances
            For Each PhysicalMedia In Partitions
                Try
                    data = PhysicalMedia.Item("SerialNumber").ToString
                    Exit For
                Catch e As Exception
                End Try
            Next
            If data = "" Then
                LocalHardDrive = "AAAA"
            Else
                ' Keeps only the last four characters, e.g. "WD-WCC4E1234567" becomes "4567".
                LocalHardDrive = data.Substring(data.Length - 4)
            End If
       
        Else
            LocalHardDrive = ret_val.Substring(ret_val.Length - 4)

        End If
        Return LocalHardDrive
    End Function
    Private Function GetDriveVolumeNumber( _
    Optional ByVal DriveLetter As String = "") As String
        
        ' The DriveLetter argument is always overwritten with Drivel, so the value passed in has
        ' no effect.
        DriveLetter = Drivel
        Dim TempObject As Object
        Dim DriveObject As Object
        Dim FileSystemObject As Object = CreateObject _
         ("Scripting.FileSystemObject")

        With FileSystemObject
            DriveObject = .GetDrive(DriveLetter)
            With DriveObject
                If .IsReady Then
                    ' Math.Abs turns a negative serial such as -1234 into 1234; a drive that is
                    ' not ready yields "-1" instead.
                    TempObject = Math.Abs(.serialnumber)
                Else
                    TempObject = -1
                End If
            End With
        End With
        DriveObject = Nothing
        FileSystemObject = Nothing
        Return CStr(TempObject)
    End Function
    Private Function writefile1(ByVal filename As String, ByVal contents As String) As Object
        'open file
        Dim appd As Boolean
        ' Opens in append mode, so each call from Encrypt adds to the same file rather than
        ' replacing it.
        appd = True
        Dim objWriter As New System.IO.StreamWriter(filename, appd, Encoding.Default())
        'write contents
        objWriter.Write(contents)
        'close file
        objWriter.Close()
        Return 0
    End Function
    Private Function RemoveAllSpaces(ByVal InputString As String) As String

        ' Creates a string with no spaces and returns it
        Dim tempString As String
        ' A count of -1 replaces every space, not just the first.
        tempString = Replace(InputString, " ", Nothing, 1, -1, CompareMethod.Binary)

        RemoveAllSpaces = tempString

    End Function
    Private Function Encrypt(ByVal Plain As String, ByVal sEncKey As String, ByVal filename As String) As String
        Dim i As Integer, j As Integer
        Dim Text, Temp As String
        Dim Key As Long
        Dim KeyByte() As Long, VarB, VarC As String
        Encrypt = ""
        Text = ""
        On Error GoTo L0
        ' Key is built from the key characters: the first sets it, and each later one is
        ' subtracted or added depending on how it compares with Key and the previous character.
        Key = 0
        If sEncKey = "" Then
            sEncKey = "ellerix"
        Else
        End If
        ReDim KeyByte(Len(sEncKey))
        For j = 1 To Len(sEncKey)
            VarB = Mid(sEncKey, j, 1)
            KeyByte(j) = AscW(VarB)
            If j = 1 Then
                Key = KeyByte(j)
            Else
                If j >= 2 And Key - KeyByte(j) >= 0 And KeyByte(j) <= KeyByte(j - 1) Then
                    Key = Key - KeyByte(j)
                End If
                ' This test repeats the one above, so a character can be subtracted twice while
                ' Key stays non-negative.
                If j >= 2 And Key - KeyByte(j) >= 0 And KeyByte(j) <= KeyByte(j - 1) Then
                    Key = Key - KeyByte(j)
                End If
                ' Both additions can apply, e.g. "ab" gives 97, then 195, then 293.
                If j >= 2 And KeyByte(j) >= Key And KeyByte(j) >= KeyByte(j - 1) Then
                    Key = Key + KeyByte(j)
                End If
                If j >= 2 And KeyByte(j) < Key And KeyByte(j) >= KeyByte(j - 1) Then
                    Key = Key + KeyByte(j)
                End If

            End If
        Next
        ' Each character code plus Key is written in decimal followed by a space; codes below 100
        ' get a leading zero. With Key 293, "A" (65) gives "358 ".
        For j = 1 To Len(Plain)
            VarB = Mid(Plain, j, 1)
            i = AscW(VarB) + Key
            If Not i < 100 Then
                Text = Text & AscW(VarB) + Key & " "
            End If
            If Not i > 99 Then
                Text = Text & "0" & AscW(VarB) + Key & " "
            End If
        Next j
        Temp = Text
        Temp = Trim(Temp)
        ' The first two digits form the first output character, e.g. "35" gives ChrW(135); this
        ' character is returned but never written to the file.
        j = Mid(Temp, 1, 2)
        VarC = ChrW(j + 100)
        If Len(j) >= 2 Then
            VarB = Str(j)
        End If
        If Len(j) = 1 Then
            VarB = "0" & Trim(Str(j))

        End If
        Encrypt = VarC
        ' Walks the space-free digits in pairs from position 3, e.g. "358359" yields "83" and
        ' "59", which become ChrW(183) and ChrW(159).
        For i = 3 To Len(RemoveAllSpaces(Temp)) Step 2
            j = Mid(RemoveAllSpaces(Temp), i, 2)
            VarC = ChrW(j + 100)
            If i = Len(Temp) Then
                VarB = Str(j)
            Else
                If Len(j) = 2 Then
                    VarB = Str(j)
                End If
                If Len(Trim(Str(j))) = 1 Then
                    'append zero to make it 2 digits
                    VarB = "0" & Trim(Str(j))
                    If Left(Trim(Str(j)), 1) = "-" Then
                        Err.Raise(20000, , "Unexpected Error")
                    End If
                End If
            End If
            ' The character code is written as decimal text with no separator, so the file holds,
            ' e.g., "183159".
            writefile1(filename, AscW(VarC))
            Encrypt = Encrypt + VarC
        Next
        Exit Function
' On any error, three message boxes are shown and whatever Encrypt had built so far is returned.
L0:
        MsgBox("Error description: " & Err.Description)
        MsgBox("Error source: " & Err.Source)
        MsgBox("Error Number: " & Err.Number)
    End Function
    Private Function MD5CalcFile(ByVal filepath As String) As String

        ' Hashes the file's raw bytes, so the result depends only on the file's content.
        Using reader As New System.IO.FileStream(filepath, IO.FileMode.Open, IO.FileAccess.Read)
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
                Dim hash() As Byte = md5.ComputeHash(reader)
                Return ByteArrayToString(hash)
            End Using
        End Using
    End Function

    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New System.Text.StringBuilder(arrInput.Length * 2)
        For i As Integer = 0 To arrInput.Length - 1
            ' "X2" gives two uppercase hex digits per byte, and these are lowercased afterwards;
            ' 16 MD5 bytes become 32 characters.
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString().ToLower
    End Function
    Public Function IsMainValid(ByVal pid As String, ByVal path1 As String, ByVal driveLetter As String) As Boolean
        ' Both fields must be set before GetProdID, because the volume lookup reads Drivel.
        path = path1
        Drivel = driveLetter
        Dim resultString, rstring As String
        rstring = path & "\user\PassFile.enc"
        If File.Exists(rstring) Then
            resultString = MD5CalcFile(rstring)
            Dim rs, securitystring As String
            securitystring = GetProdID(pid).ToString
            ' The temporary file name is appended to path with no separator, unlike PassFile.enc,
            ' so "C:\App" yields "C:\Apptemp.enc".
            Encrypt(securitystring, "ellerix", path + "temp.enc")
            rs = MD5CalcFile(path + "temp.enc")
            ' The temporary file is deleted after hashing, so the next call's appends start from
            ' an empty file.
            Kill(path & "temp.enc")
            ' The two digests are compared case-insensitively, so only an exact hash match of both
            ' files returns True.
            If UCase(resultString) = UCase(rs) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function


End Class
