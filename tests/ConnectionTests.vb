''' <summary>
''' Sets the instance, catalog and login globals, opens the shared connection, then creates, fills
''' and reads a table through the helper methods and checks that disconnection clears SQLCONN.
''' </summary>
Public Class ConnectionTests
    <Fact>
    Public Sub HelpersQueryThroughTheSharedConnection()
        Using server As New Server("Helpers")
            INSTANCE = server.Instance
            dbname = "Helpers"
            Global.MasterTemplate.My.MySettings.Default("DBLogin") = "User Id=reader;Password=x;"
            clsobj.DBConnection()
            Assert.Equal("reader", New SqlClient.SqlConnectionStringBuilder(SQLCONN.ConnectionString).UserID)
            clsobj.ExecuteQry("CREATE TABLE Doses (id int, name varchar(20))")
            clsobj.ExecuteQry("INSERT INTO Doses VALUES (7, 'seven'), (5, 'five')")
            ' The table does not exist, yet the test goes on, so this call must not let the
            ' failure escape.
            clsobj.ExecuteQryUHE("INSERT INTO Missing VALUES (1)")
            Assert.Equal("5", clsobj.GetValueFromTbl("SELECT id FROM Doses ORDER BY id").ToString())
            Assert.Equal({"five", "seven"}, clsobj.GetDataTable("SELECT name FROM Doses ORDER BY id").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
            Assert.Equal(2, clsobj.GetDataView("SELECT * FROM Doses").Count)
            ' Each value is followed by a comma, so the two ordered ids give "5,7," with a
            ' trailing comma.
            Assert.Equal("5,7,", clsobj.QryArrValues("SELECT id FROM Doses ORDER BY id", SQLCONN))
            clsobj.disconnection()
            Assert.Null(SQLCONN)
        End Using
    End Sub
End Class
