' Wraps the shared SQLCONN connection and SQLCMD command in helpers that run SQL text and return a
' scalar, nothing, a DataTable, a DataView or a comma-joined string. DBConnection must run first
' to build SQLCONN. Every helper falls back to it when no connection is passed, opens it if
' closed, and replaces the shared command. Logged failures call WriteErrorLog with its default
' stoprun, which ends the process.
Imports System.Data.SqlClient
Imports System.IO
Public Class classConnection

    Declare Function GetExitCodeProcess Lib "kernel32" (ByVal hProcess As Long, ByVal lpExitCode As Long) As Long
    Private Const PROCESS_QUERY_INFORMATION = &H400
    ''' <summary>
    ''' Only sets the connection string from INSTANCE, dbname and the DBLogin setting; the query
    ''' helpers open the connection later.
    ''' </summary>
    Public Sub DBConnection()
        Dim excep As Exception
        Try
            SQLCONN = New SqlConnection()
            With SQLCONN
                .ConnectionString = "data source=" & INSTANCE & ";Initial Catalog= " & dbname & ";" & My.Settings.DBLogin
            End With
            SQLCMD = New SqlCommand()
            SQLCMD.Connection = SQLCONN

        Catch excep
            SQLCONN.Close()
            MsgBox("Connection Creation Error - [" & Err.Description & "]")
            WriteErrorLog("ModCommon", "DBConnection", Err.Description)
            End
        End Try

    End Sub

   
    ''' <summary>
    ''' Passing boolClosecon False keeps the connection open so a caller can chain several calls on
    ''' it. CommandTimeout 0 removes the time limit. A query yielding no rows returns Nothing.
    ''' </summary>
    Public Function GetValueFromTbl(ByVal strQry As String, Optional ByVal conn As SqlConnection = Nothing, Optional ByVal boolClosecon As Boolean = True) As Object
        GetValueFromTbl = Nothing

        Try
            If conn Is Nothing Then conn = SQLCONN
            If conn.State = ConnectionState.Closed Then conn.Open()
            SQLCMD = New SqlCommand(strQry, conn)
            SQLCMD.CommandTimeout = 0
            GetValueFromTbl = SQLCMD.ExecuteScalar
            If boolClosecon = True Then conn.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            WriteErrorLog("ModCommon", "GetValueFromTbl", Err.Description)
            conn.Close()
        End Try
    End Function

    Public Sub ExecuteQry(ByVal strQry As String, Optional ByVal Conn As SqlConnection = Nothing, Optional ByVal boolClosecon As Boolean = True)
        Try
            If Conn Is Nothing Then Conn = SQLCONN
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            SQLCMD = New SqlCommand(strQry, Conn)
            SQLCMD.CommandTimeout = 0
            SQLCMD.ExecuteNonQuery()
            If boolClosecon = True Then Conn.Close()
        Catch ex As Exception
            Conn.Close()
            WriteErrorLog("ModCommon", "ExecuteQry", Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Works like ExecuteQry, but On Error Resume Next swallows every failure, including a failed
    ''' open, and carries on. Nothing is logged and the application keeps running.
    ''' </summary>
    Public Sub ExecuteQryUHE(ByVal strQry As String, Optional ByVal Conn As SqlConnection = Nothing, Optional ByVal boolClosecon As Boolean = True)
        On Error Resume Next
        If Conn Is Nothing Then Conn = SQLCONN
        If Conn.State = ConnectionState.Closed Then Conn.Open()
        SQLCMD = New SqlCommand(strQry, Conn)
        SQLCMD.CommandTimeout = 0
        SQLCMD.ExecuteNonQuery()
        If boolClosecon = True Then Conn.Close()
    End Sub

    Public Function GetDataView(ByVal strQry As String, Optional ByVal Conn As SqlConnection = Nothing) As DataView
        ' Wraps GetDataTable's result in a DataView. Query errors are handled inside GetDataTable,
        ' before this Try is reached.
        Dim dv As DataView = New DataView(GetDataTable(strQry, Conn))
        Try
            GetDataView = dv
        Catch ex As Exception
            MsgBox("GetDataTable : " & ex.Message)
            GetDataView = Nothing
            Conn.Close()
            WriteErrorLog("ModCommon", "GetDataTable", Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Closes the connection after loading whatever boolClosecon-style intent the caller had, so a
    ''' caller's open connection does not stay open. A failure is logged with the default stoprun,
    ''' ending the process.
    ''' </summary>
    Public Function GetDataTable(ByVal strQry As String, Optional ByVal Conn As SqlConnection = Nothing) As DataTable
        Try
            If Conn Is Nothing Then Conn = SQLCONN
            If Conn.State = ConnectionState.Closed Then Conn.Open()
            SQLCMD = New SqlCommand(strQry, Conn)
            SQLCMD.CommandTimeout = 0

            Dim sqlRdr As SqlDataReader = SQLCMD.ExecuteReader()
            Dim ds As DataTable = New DataTable()
            ds.Load(sqlRdr)

            GetDataTable = ds
            Conn.Close()
        Catch ex As Exception
            WriteErrorLog("clsConnection", "GetDataTable Function", ex.Message)
            GetDataTable = Nothing
            Conn.Close()
        End Try
    End Function

    Public Sub disconnection()
        ' ClearAllPools drops pooled physical connections for the whole process. SQLCONN becomes
        ' Nothing, so DBConnection must run again before any helper falls back to it.
        SqlClient.SqlConnection.ClearAllPools()
        If SQLCONN IsNot Nothing Then
            If (SQLCONN.State = ConnectionState.Open) Then
                SQLCONN.Close()
            End If
            SQLCONN = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Starts the executable with a hidden window only when the file exists; a missing path does
    ''' nothing.
    ''' </summary>
    Public Function ShellAndWait(ByVal ExeFullPath As String, Optional ByVal TimeOutValue As Long = 0) As Boolean

        Try
            If System.IO.File.Exists(ExeFullPath) Then
                Dim p As ProcessStartInfo = New ProcessStartInfo(ExeFullPath)
                p.WindowStyle = ProcessWindowStyle.Hidden

                System.Diagnostics.Process.Start(p)

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Appends the first column of each row plus a comma, so rows 5 and 7 give "5,7,". No rows give
    ''' an empty string, and DBNull adds an empty entry.
    ''' </summary>
    Public Function QryArrValues(ByVal Qry As String, ByVal Conn As SqlConnection) As String
        Dim dt As DataTable
        Dim Values As String = ""
        dt = GetDataTable(Qry, Conn)
        For rowCount = 0 To dt.Rows.Count - 1
            Values = Values & Convert.ToString(dt.Rows(rowCount).Item(0)) & ","
        Next

        Return Values

    End Function

End Class
