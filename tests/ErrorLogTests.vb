''' <summary>
''' Against an empty catalog the getMasterAttributes query fails, yet the run must exit with 0,
''' append exactly one log.txt entry naming clsConnection, GetDataTable and the missing table, and
''' write no MASTER_IMPORT_Item.XLS.
''' </summary>
Public Class ErrorLogTests
    <Fact>
    Public Sub FailingQueryIsLoggedAndEndsTheProgram()
        Dim folder = NewFolder()
        Dim logBefore = LogLength()
        Using server As New Server("Empty")
            Assert.Equal(0, RunProgram(server.Instance, "Empty", "1", "Item", "2", folder))
        End Using
        Dim entry = File.ReadAllText(LogFile).Substring(logBefore).Replace(vbCr, "")
        Assert.Matches("^Date : [^\n]+\nForm/Module :clsConnection\nProcedure/Function :GetDataTable Function\nError Msg :[^*]*no such table: getMasterAttributes[^*]*\n\*+\n$", entry)
        Assert.False(File.Exists(Path.Combine(folder, "MASTER_IMPORT_Item.XLS")))
    End Sub
End Class
