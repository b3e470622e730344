''' <summary>
''' Runs MasterTemplate with no arguments and with seven, expecting exit code 0 from both within
''' twenty seconds, no folder created and log.txt unchanged in length.
''' </summary>
Public Class ArgumentTests
    <Fact>
    Public Sub WrongArgumentCountEndsAtOnceAndWritesNothing()
        Dim folder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim logBefore = LogLength()
        Dim started = DateTime.Now
        Assert.Equal(0, RunProgram())
        Assert.Equal(0, RunProgram("127.0.0.1,1", "db", "1", "Item", "2", folder, "extra"))
        Assert.True(DateTime.Now - started < TimeSpan.FromSeconds(20))
        Assert.False(Directory.Exists(folder))
        Assert.Equal(logBefore, LogLength())
    End Sub
End Class
