' Stand-in for the commercial Infragistics grid-to-Excel exporter: it writes the grid as an
' Excel 97-2003 workbook through NPOI (HSSF).
Namespace Win.UltraWinGrid.ExcelExport
    Public Class UltraGridExcelExporter
        Inherits Component

        Public Event BeginExport(sender As Object, e As BeginExportEventArgs)

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' A header row of the grid's column names, then a row per grid row filled with its
        ''' BackColor; replaces fileName.
        ''' </summary>
        Public Sub Export(grid As UltraGrid, fileName As String)
            Dim book As New Workbook
            Dim sheet = book.Book.CreateSheet()
            RaiseEvent BeginExport(Me, New BeginExportEventArgs With {.CurrentWorksheet = New Worksheet(book)})
            Dim header = sheet.CreateRow(0)
            ' Header cells here take the DataTable's column names, while the Infragistics exporter
            ' writes the grid's column header captions.
            Dim columns As DataColumnCollection = grid.DataSource.Columns
            For c = 0 To columns.Count - 1
                header.CreateCell(c).SetCellValue(columns(c).ColumnName)
            Next
            Dim palette = book.Book.GetCustomPalette()
            Dim colorIndex As Short = 8
            For r = 0 To grid.DisplayLayout.Rows.Count - 1
                Dim row = grid.DisplayLayout.Rows(r)
                ' Only the row's BackColor and the layout's CellMultiLine shape the cell style in
                ' this stub; the Infragistics exporter also carries fonts, alignment and cell
                ' appearances.
                Dim style = book.Book.CreateCellStyle()
                style.WrapText = grid.DisplayLayout.Override.CellMultiLine = DefaultableBoolean.True
                Dim color = row.Appearance.BackColor
                If Not color.IsEmpty Then
                    palette.SetColorAtIndex(colorIndex, color.R, color.G, color.B)
                    style.FillForegroundColor = colorIndex
                    style.FillPattern = FillPattern.SolidForeground
                    colorIndex += 1
                End If
                Dim cells = sheet.CreateRow(r + 1)
                For c = 0 To row.Values.Length - 1
                    Dim cell = cells.CreateCell(c)
                    cell.SetCellValue(row.Values(c).ToString())
                    cell.CellStyle = style
                Next
            Next
            Using file As New FileStream(fileName, FileMode.Create)
                book.Book.Write(file)
            End Using
        End Sub
    End Class

    Public Class BeginExportEventArgs
        Inherits EventArgs
        Public CurrentWorksheet As Worksheet
    End Class

    Public Class Workbook
        Friend ReadOnly Book As New HSSFWorkbook
        Public ReadOnly Worksheets As New List(Of Worksheet)
    End Class

    Public Class Worksheet
        Public ReadOnly Workbook As Workbook

        Friend Sub New(book As Workbook)
            Workbook = book
            book.Worksheets.Add(Me)
        End Sub

        Public Property Name As String
            Get
                Return Workbook.Book.GetSheetName(Workbook.Worksheets.IndexOf(Me))
            End Get
            Set(value As String)
                Workbook.Book.SetSheetName(Workbook.Worksheets.IndexOf(Me), value)
            End Set
        End Property
    End Class
End Namespace
