' Process-wide state shared across the forms: the connection helper, the target server and
' database, the master key, the vertical id, the sheet name and the export folder.
Imports System.Data.SqlClient
Module ModVariable
    Public SQLCONN As SqlConnection
    Public SQLCMD As SqlCommand
    Public PRODUCT_NAME As String
    Public STR_MYAPP_PATH As String = My.Application.Info.DirectoryPath
    Public clsobj As New classConnection
    Public sDateSpliter As String = "'"
    Public dbname As String
    Public mstPK As Integer
    Public INSTANCE As String
    Public ExcelPath As String = ""
    Public StName As String
    Public Vertical_id As Integer
End Module
