' Example: runs the licence check for the product id, folder and drive given on the command line.
Module clsRegMainExample
    Sub Main(ByVal args As String())
        Console.WriteLine(New clsRegMain.clsReg().IsMainValid(args(0), args(1), args(2)))
    End Sub
End Module
