' Builds an Excel import template that describes one master's columns. On load, six command-line
' arguments fill the shared fields in ModVariable, and a connection is opened. The master's
' attribute metadata is then queried and pivoted into a five-row table named TempTbl, with one
' column per attribute. That table is bound to the grid, and the grid is exported to an .XLS file.
' The export folder is then opened in Explorer and the process ends. The order matters: the fields
' must be set before the query reads mstPK and Vertical_id, and the grid must be bound before the
' export.
Imports System.IO
Public Class frmMain

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Sub LoadMasterDTLinGRID()
        Try
            Dim dt As DataTable
            Dim Querystring As String = ""
            ' The union joins two result sets. The first holds ordinary attributes. The second
            ' holds the MIH_CATEGORY_ columns enabled for this vertical, with captions taken from
            ' med_category_hdr. Both sets drop the company, division and stock captions and any
            ' columns whose defaults are add or edit dates. LOV is shown as 'List \ Sub Master'.
            ' In list items, '~' becomes ' for ' and each comma becomes a line break. Must-fill
            ' columns are sorted first.
            Querystring = " SELECT  Col_Cant_Hide  ,Attrib_pk,Col_name as ColumnName,Col_caption as Caption,case when Col_displaytype= 'LOV' then 'List \ Sub Master' else Col_displaytype end as DataType,col_length as DataLenth,replace(replace(Col_listItems,'~',' for '),',','' + CHAR(13) +'') as DefaultValue,case when Col_Cant_Hide=1 then 'Must Fill Column' else '' end ColumnType from getMasterAttributes where MST_PK=" & mstPK & "  and VERT_FK IN(0," & Vertical_id & ") " & _
                " and not (col_caption = 'Company name' or col_caption = 'Division name' or col_caption = 'Current Stock') " & _
                " and  isnull(Col_defa,'')<>'get_add_date()' and isnull(col_defa,'')<>'get_edit_date()' and left(Col_name,13) <> 'MIH_CATEGORY_' " & _
                " union all" & _
                " SELECT  Col_Cant_Hide  ,Attrib_pk,Col_name as ColumnName,case 	WHEN left(Col_name,13) =" & _
                "'MIH_CATEGORY_' THEN (SELECT mch_cat_display_name FROM med_category_hdr WHERE mch_type_code=" & Vertical_id & " 	AND mch_cat_enabled='Y'	AND mch_cat_aname= col_name) 	ELSE Col_caption END as Caption,case when Col_displaytype= 'LOV' then 'List \ Sub Master' else Col_displaytype end as DataType,col_length as DataLenth,replace(replace(Col_listItems,'~',' for '),',','' + CHAR(13) +'') as DefaultValue,case when Col_Cant_Hide=1 then 'Must Fill Column' else '' end ColumnType from getMasterAttributes where MST_PK=" & mstPK & "  and VERT_FK IN(0," & Vertical_id & ") " & _
                " and not (col_caption = 'Company name' or col_caption = 'Division name' or col_caption = 'Current Stock') " & _
                " and  isnull(Col_defa,'')<>'get_add_date()' and isnull(col_defa,'')<>'get_edit_date()' " & _
                " and col_name in (SELECT mch_cat_aname FROM med_category_hdr WHERE mch_type_code=" & Vertical_id & "	AND mch_cat_enabled='Y') order by Col_Cant_Hide desc ,Attrib_pk "

            dt = clsobj.GetDataTable(Querystring, Nothing)

            ' Each string starts with the value for the first column, ColumnName, and gains one
            ' quoted value per attribute, with embedded quotes doubled. For example, attributes A
            ' and B with captions X and Y give "'Caption','X','Y',".
            Dim tblColumns As String = "ColumnName  Varchar(200), "
            Dim Caption = "'Caption',"
            Dim DefaultValue = "'DefaultValue', "
            Dim DataType As String = "'DataType', "
            Dim Length As String = "'Length', "
            Dim ColumnType As String = "'ColumnType', "
            ' With zero metadata rows, only the ColumnName column and its labels remain.
            For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                tblColumns += dt.Rows(i).Item("ColumnName") & " varchar(250),"
                Caption += "'" & dt.Rows(i).Item("Caption").ToString().Replace("'", "''") & "',"
                DefaultValue += "'" & dt.Rows(i).Item("DefaultValue").ToString().Replace("'", "''") & "',"
                DataType += "'" & dt.Rows(i).Item("DataType").ToString().Replace("'", "''") & "',"
                Length += "'" & dt.Rows(i).Item("DataLenth").ToString().Replace("'", "''") & "',"
                ColumnType += "'" & dt.Rows(i).Item("ColumnType").ToString().Replace("'", "''") & "',"

            Next

            ' TempTbl is dropped first so that its columns can be rebuilt to match the current
            ' master's attributes.
            clsobj.ExecuteQry("IF  EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[TempTbl]') AND type in (N'U')) DROP TABLE [dbo].[TempTbl]", Nothing, True)
            clsobj.ExecuteQry("Create table TempTbl( " & tblColumns & ")", Nothing, True)
            ' Mid with Len - 1 removes the trailing comma. The five inserts are issued in this
            ' order so that the rows come out as Caption, DefaultValue, DataType, Length and
            ' ColumnType, which GRD_InitializeLayout colours by index.
            clsobj.ExecuteQry("insert into TempTbl values( " & Mid(Caption, 1, Len(Caption) - 1) & ")", Nothing, True)
            clsobj.ExecuteQry("insert into TempTbl values( " & Mid(DefaultValue, 1, Len(DefaultValue) - 1) & ")", Nothing, True)
            clsobj.ExecuteQry("insert into TempTbl values( " & Mid(DataType, 1, Len(DataType) - 1) & ")", Nothing, True)
            clsobj.ExecuteQry("insert into TempTbl values( " & Mid(Length, 1, Len(Length) - 1) & ")", Nothing, True)
            clsobj.ExecuteQry("insert into TempTbl values( " & Mid(ColumnType, 1, Len(ColumnType) - 1) & ")", Nothing, True)


            GRD.DataSource = clsobj.GetDataTable("Select * from TempTbl", Nothing)

        Catch ex As Exception
            ' WriteErrorLog with stoprun True ends the program, so no export follows.
            ErrorHandler.WriteErrorLog("Function method", "LoadMasterDTLinGRID", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' When the target file is locked by another process, a message is shown and End stops the
    ''' program. For any other failure, only the message is shown and the method returns.
    ''' </summary>
    Sub ExportExcel(ByVal str As String)
        Try
            UGExcelExporter.Export(GRD, str)
        Catch ex As Exception
            ' A locked file is detected by matching the text of the exception message.
            If InStr(ex.Message, "because it is being used by another process.") <> 0 Then
                MsgBox(str & ".xls is template is already open. Please cose the excel and try again!", MsgBoxStyle.Information)
                End
            Else
                MsgBox(ex.Message)
            End If
        End Try
    End Sub

    Private Sub UGExcelExporter_BeginExport(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.BeginExportEventArgs) Handles UGExcelExporter.BeginExport
        ' The first worksheet takes the sheet-name argument as its name.
        e.CurrentWorksheet.Workbook.Worksheets(0).Name = StName
    End Sub
    Dim cmdlinearg As String()
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            cmdlinearg = System.Environment.GetCommandLineArgs()
            ' GetCommandLineArgs puts the executable path at index 0, so seven elements means six
            ' arguments. With any other count, the program ends before connecting. A non-numeric
            ' master key or vertical id makes CInt throw, and the catch below reports it.
            If cmdlinearg.Length = 7 Then
                INSTANCE = cmdlinearg(1)
                dbname = cmdlinearg(2)
                mstPK = CInt(cmdlinearg(3))
                StName = cmdlinearg(4)
                Vertical_id = CInt(cmdlinearg(5))
                ExcelPath = cmdlinearg(6)
            Else
                End
            End If

            clsobj.DBConnection()
            LoadMasterDTLinGRID()
            If Not Directory.Exists(ExcelPath) Then Directory.CreateDirectory(ExcelPath)
            ' With a folder of Out and a sheet name of Item, this writes
            ' Out\MASTER_IMPORT_Item.XLS.
            ExportExcel(ExcelPath & "\" & "MASTER_IMPORT_" & StName & ".XLS")
            Process.Start("explorer.exe", ExcelPath)
            ' The form is disposed and the process ends inside Load, so the window is never shown
            ' to the user.
            Me.Dispose()
            End
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rows 0 to 4 are coloured by position, matching the five inserted rows. Synchronized row
    ''' sizing and multiline cells let the line breaks in the default values display on every row.
    ''' </summary>
    Private Sub GRD_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GRD.InitializeLayout
        With GRD.DisplayLayout
            .GroupByBox.Hidden = True
            .AllowCardPrinting = Infragistics.Win.UltraWinGrid.AllowCardPrinting.RootBandOnly
            .Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Override.HeaderAppearance.BackColor = Color.White
            .Appearance.FontData.SizeInPoints = 10
            .Appearance.FontData.Name = "Microsoft Sans Serif"
            .Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn
            .Rows(0).Appearance.BackColor = Color.Gold
            .Rows(1).Appearance.BackColor = Color.LightBlue
            .Rows(2).Appearance.BackColor = Color.LightGreen
            .Rows(3).Appearance.BackColor = Color.PaleGreen
            .Rows(4).Appearance.BackColor = Color.Plum
            .Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Sychronized
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]
            .Override.CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]
        End With
    End Sub
End Class
