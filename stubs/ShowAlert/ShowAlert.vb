' Stand-in for the vendor's alert program: "showAlert.exe <text> <title> ..." prints the title and
' the text instead of showing them in a window.
Module ShowAlert
    Sub Main(args As String())
        Console.WriteLine(args(1).Trim() & ": " & args(0).Trim())
    End Sub
End Module
