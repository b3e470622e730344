' Stand-in for Microsoft SQL Server: a TDS 7.4 server on a loopback port that runs each SQL batch
' on SQLite (Mono.Data.Sqlite), one database file <catalog>.db per catalog in the data folder,
' after turning the T-SQL that MasterTemplate's queries use into SQLite's. No encryption, no RPC;
' the login is accepted as given.
' Usage: SqlServer.exe <port> <data folder> [<catalog> <script.sql> ...]
' The scripts are run in that catalog before it listens.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module SqlServer
    Const Ignore As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Dim dataFolder As String

    Sub Main(args As String())
        dataFolder = Directory.CreateDirectory(args(1)).FullName
        If args.Length > 2 Then
            Using db = Open(args(2))
                For Each script In args.Skip(3)
                    Execute(db, File.ReadAllText(script))
                Next
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1," & args(0))
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    Function Open(catalog As String) As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & Path.Combine(dataFolder, catalog & ".db"))
        db.Open()
        Return db
    End Function

    ''' <summary>Answers the messages of one client: PRELOGIN, LOGIN7 and SQL batches.</summary>
    Sub Serve(client As TcpClient)
        Dim db As SqliteConnection = Nothing
        Using stream = client.GetStream(), reader As New BinaryReader(stream)
            Do
                Dim message As New List(Of Byte)
                Dim header As Byte()
                Do
                    header = reader.ReadBytes(8)
                    If header.Length < 8 Then Exit Do
                    message.AddRange(reader.ReadBytes(header(2) * 256 + header(3) - 8))
                Loop Until (header(1) And 1) = 1
                If header.Length < 8 Then Exit Do
                Dim data = message.ToArray()
                Select Case header(0)
                    Case &H12 ' PRELOGIN: version 15.0.2000, encryption not supported
                        Send(stream, New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, 255, 15, 0, 7, 208, 0, 0, 2})
                    Case &H10 ' LOGIN7: the database name's offset and length stand at 68 and 70
                        db = Open(Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, 68), BitConverter.ToUInt16(data, 70) * 2))
                        Send(stream, LoginAck())
                    Case &H1 ' SQL batch: the text follows the ALL_HEADERS block
                        Dim headers = BitConverter.ToInt32(data, 0)
                        Send(stream, Batch(db, Encoding.Unicode.GetString(data, headers, data.Length - headers)))
                End Select
            Loop
        End Using
        client.Close()
        If db IsNot Nothing Then db.Dispose()
    End Sub

    Sub Send(stream As Stream, data As Byte())
        Dim offset = 0
        Do
            Dim size = Math.Min(4088, data.Length - offset)
            Dim last = If(offset + size = data.Length, 1, 0)
            stream.Write(New Byte() {4, last, (size + 8) >> 8, (size + 8) And 255, 0, 0, 1, 0}, 0, 8)
            stream.Write(data, offset, size)
            offset += size
        Loop While offset < data.Length
    End Sub

    Function LoginAck() As Byte()
        Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
        Dim name = Encoding.Unicode.GetBytes("SqlServer stand-in")
        w.Write(CByte(&HAD))
        w.Write(CUShort(10 + name.Length))
        w.Write(New Byte() {1, &H74, 0, 0, 4, name.Length \ 2})
        w.Write(name)
        w.Write(New Byte() {15, 0, 7, 208})
        WriteDone(w, 0, 0, 0)
        Return tokens.ToArray()
    End Function

    ''' <summary>Runs one batch; a failure is answered with an ERROR token carrying its message.</summary>
    Function Batch(db As SqliteConnection, sql As String) As Byte()
        Try
            Return Execute(db, sql)
        Catch ex As Exception
            Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
            Dim text = Encoding.Unicode.GetBytes(ex.Message)
            w.Write(CByte(&HAA))
            w.Write(CUShort(14 + text.Length))
            w.Write(50000)
            w.Write(New Byte() {1, 16})
            w.Write(CUShort(text.Length \ 2))
            w.Write(text)
            w.Write(New Byte() {0, 0})
            w.Write(1)
            WriteDone(w, 2, 0, 0)
            Return tokens.ToArray()
        End Try
    End Function

    ''' <summary>
    ''' Runs T-SQL on SQLite and returns the TDS tokens: a COLMETADATA, ROWs and a DONE for each
    ''' result, then a DONE with the count of rows changed. IF EXISTS (query) statement runs the
    ''' statement only when the query finds a row.
    ''' </summary>
    Function Execute(db As SqliteConnection, sql As String) As Byte()
        Dim tokens As New MemoryStream, w As New BinaryWriter(tokens)
        Dim condition = Regex.Match(sql, "^\s*IF\s+EXISTS\s*(\((?>[^()]+|\((?<d>)|\)(?<-d>))*\))(.*)$", Ignore)
        If condition.Success Then
            Using exists As New SqliteCommand("SELECT EXISTS " & Translate(condition.Groups(1).Value), db)
                sql = If(CLng(exists.ExecuteScalar()) = 1, condition.Groups(2).Value, "")
            End Using
        End If
        Dim changed = 0
        If sql.Trim() <> "" Then
            Using command As New SqliteCommand(Translate(sql), db), reader = command.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then WriteResult(w, reader)
                Loop While reader.NextResult()
                changed = reader.RecordsAffected
            End Using
        End If
        WriteDone(w, If(changed >= 0, &H10, 0), 0, Math.Max(changed, 0))
        Return tokens.ToArray()
    End Function

    ''' <summary>Columns whose values are all whole numbers (or NULL) go as bigint, the rest as nvarchar.</summary>
    Sub WriteResult(w As BinaryWriter, reader As SqliteDataReader)
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        End While
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        Dim whole(reader.FieldCount - 1) As Boolean
        For c = 0 To reader.FieldCount - 1
            Dim column = c
            whole(c) = rows.Count > 0 AndAlso rows.All(Function(row) IsDBNull(row(column)) OrElse
                (Type.GetTypeCode(row(column).GetType()) >= TypeCode.SByte AndAlso Type.GetTypeCode(row(column).GetType()) <= TypeCode.UInt64))
            w.Write(0)
            w.Write(CUShort(1))
            w.Write(If(whole(c), New Byte() {&H26, 8}, New Byte() {&HE7, &H40, &H1F, 9, 4, &HD0, 0, &H34}))
            w.Write(CByte(reader.GetName(c).Length))
            w.Write(Encoding.Unicode.GetBytes(reader.GetName(c)))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For c = 0 To row.Length - 1
                If IsDBNull(row(c)) Then
                    w.Write(If(whole(c), New Byte() {0}, New Byte() {255, 255}))
                ElseIf whole(c) Then
                    w.Write(CByte(8))
                    w.Write(CLng(row(c)))
                Else
                    Dim text = Encoding.Unicode.GetBytes(Convert.ToString(row(c), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
            Next
        Next
        WriteDone(w, &H11, &HC1, rows.Count)
    End Sub

    Sub WriteDone(w As BinaryWriter, status As Integer, command As Integer, count As Long)
        w.Write(CByte(&HFD))
        w.Write(CUShort(status))
        w.Write(CUShort(command))
        w.Write(count)
    End Sub

    ''' <summary>
    ''' OBJECT_ID('[dbo].[x]') becomes 'x', sys.objects the tables of sqlite_master, isnull ifnull,
    ''' left(s, n) substr(s, 1, n), + beside a string ||, and the dbo. prefix and N before a
    ''' string go; string literals themselves are left as they are. A trailing comma in a CREATE
    ''' TABLE column list is dropped.
    ''' </summary>
    Function Translate(sql As String) As String
        sql = Regex.Replace(sql, "OBJECT_ID\s*\(\s*N?'(?:\[?dbo\]?\.)?\[?(\w+)\]?'\s*\)", "'$1'", Ignore)
        Dim parts = Regex.Split(sql, "('(?:[^']|'')*')")
        For i = 0 To parts.Length - 1 Step 2
            parts(i) = Regex.Replace(parts(i), "\bsys\.objects\b", "(SELECT name AS object_id, 'U' AS type FROM sqlite_master WHERE type = 'table')", Ignore)
            parts(i) = Regex.Replace(parts(i), "\[?\bdbo\]?\.", "", Ignore)
            parts(i) = Regex.Replace(parts(i), "\bisnull\s*\(", "ifnull(", Ignore)
            parts(i) = Regex.Replace(parts(i), "\bleft\s*\(([^,()]+),", "substr($1, 1,", Ignore)
            If i > 0 Then parts(i) = Regex.Replace(parts(i), "^\s*\+", "||")
            If i < parts.Length - 1 Then parts(i) = Regex.Replace(Regex.Replace(parts(i), "\bN$", "", Ignore), "\+\s*$", "||")
        Next
        sql = String.Concat(parts)
        If Regex.IsMatch(sql, "^\s*CREATE\s+TABLE", Ignore) Then sql = Regex.Replace(sql, ",\s*\)\s*$", ")")
        Return sql
    End Function
End Module
