''' <summary>
''' Runs the program twice into one folder against a catalog loaded from Schema.sql and Example.sql,
''' first with Other and 3, then with Item and 2, and reads MASTER_IMPORT_Item.XLS back with NPOI.
''' Its first sheet must be named Item. Its first six rows must hold the ColumnName, Caption,
''' DefaultValue, DataType, Length and ColumnType labels, each followed by three column values. In
''' the ITEM_UNIT column, rows 1 to 5 must be filled with Gold, LightBlue, LightGreen, PaleGreen and
''' Plum in that order, and each must wrap its text.
''' </summary>
Public Class ExportTests
    <Fact>
    Public Sub ExportsTheMastersTemplateReplacingTheLastOne()
        Dim folder = NewFolder()
        Using server As New Server("Masters", "Schema.sql", "Example.sql")
            Assert.Equal(0, RunProgram(server.Instance, "Masters", "1", "Other", "3", folder))
            Assert.Equal(0, RunProgram(server.Instance, "Masters", "1", "Item", "2", folder))
        End Using
        Using file = IO.File.OpenRead(Path.Combine(folder, "MASTER_IMPORT_Item.XLS"))
            Dim book As New HSSFWorkbook(file)
            Dim sheet = book.GetSheetAt(0)
            Assert.Equal("Item", sheet.SheetName)
            Dim rows = Enumerable.Range(0, 6).Select(Function(r) sheet.GetRow(r).Cells.Select(Function(c) c.StringCellValue).ToArray()).ToArray()
            Assert.Equal({"ColumnName", "ITEM_CODE", "ITEM_UNIT", "MIH_CATEGORY_1"}, rows(0))
            Assert.Equal({"Caption", "Item code", "Unit", "Brand"}, rows(1))
            Assert.Equal({"DefaultValue", "", "1 for Nos" & vbCr & "2 for Box", ""}, rows(2))
            Assert.Equal({"DataType", "Text", "List \ Sub Master", "List \ Sub Master"}, rows(3))
            Assert.Equal({"Length", "20", "10", "50"}, rows(4))
            Assert.Equal({"ColumnType", "Must Fill Column", "", ""}, rows(5))
            Dim colors = {Color.Gold, Color.LightBlue, Color.LightGreen, Color.PaleGreen, Color.Plum}
            For r = 1 To 5
                Dim style = sheet.GetRow(r).GetCell(2).CellStyle
                Assert.Equal({colors(r - 1).R, colors(r - 1).G, colors(r - 1).B}, book.GetCustomPalette().GetColor(style.FillForegroundColor).GetTriplet())
                Assert.True(style.WrapText)
            Next
        End Using
    End Sub
End Class
