' Stand-in for Windows Explorer: "explorer.exe <folder>" lists the folder's files instead of
' opening a window on it.
Module Explorer
    Sub Main(args As String())
        For Each name In IO.Directory.GetFiles(args(0))
            Console.WriteLine(name)
        Next
    End Sub
End Module
