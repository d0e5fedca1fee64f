' A stand-in for SQL Server: speaks enough TDS for System.Data.SqlClient and keeps the data in an in-memory SQLite database.
Imports Microsoft.Data.Sqlite
Public Class SqlServerStub
    Private ReadOnly db As New SqliteConnection("Data Source=:memory:;Foreign Keys=True")
    Private ReadOnly procs As New Dictionary(Of String, String)
    ' TYPE_INFO of int, bit, float, datetime, nvarchar; byte 1 is also a value's length
    Private Shared ReadOnly TypeInfos As Byte()() = {"2604", "6801", "6D08", "6F08", "E7401F0904D00034"}.Select(AddressOf Convert.FromHexString).ToArray()
    Private Const Epoch As Date = #1900-01-01#
    Private ReadOnly listener As TcpListener
    Public ReadOnly Port As Integer

    Public Shared Sub Main(args() As String)
        Console.WriteLine(New SqlServerStub(args(0), args.Skip(1).ToArray()).Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ' Port 0: any free port
    Public Sub New(port As Integer, ParamArray scripts() As String)
        db.Open()
        For Each batch In scripts.SelectMany(Function(f) Regex.Split(File.ReadAllText(f), "^\s*GO\s*$", RegexOptions.Multiline))
            Dim m = Regex.Match(batch, "CREATE\s+PROCEDURE\s+(\w+).*?\bAS\b(.*)", RegexOptions.Singleline)
            If m.Success Then
                procs(m.Groups(1).Value) = m.Groups(2).Value
            ElseIf batch.Trim() <> "" Then
                ' Scripts run as SQLite SQL, with only int IDENTITY(1,1) rewritten to INTEGER, so
                ' a batch must be valid SQLite; SQL Server would run it as T-SQL.
                Call New SqliteCommand(batch.Replace("int IDENTITY(1,1)", "INTEGER"), db).ExecuteNonQuery()
            End If
        Next
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Me.Port = CType(listener.LocalEndpoint, IPEndPoint).Port
        Call New Thread(AddressOf Accept) With {.IsBackground = True}.Start()
    End Sub

    Private Sub Accept()
        Do
            Dim client = listener.AcceptTcpClient()
            Call New Thread(Sub() Serve(client.GetStream())) With {.IsBackground = True}.Start()
        Loop
    End Sub

    Private Sub Serve(s As NetworkStream)
        Dim h(7) As Byte, msg As New MemoryStream, reply As Byte()
        Try
            Do
                s.ReadExactly(h)
                Dim body(h(2) * 256 + h(3) - 9) As Byte
                s.ReadExactly(body)
                msg.Write(body)
                If (h(1) And 1) = 0 Then Continue Do
                SyncLock db
                    reply = Answer(h(0), msg.ToArray())
                End SyncLock
                msg.SetLength(0)
                For i = 0 To reply.Length - 1 Step 4000
                    Dim n = Math.Min(4000, reply.Length - i)
                    s.Write(New Byte() {4, If(i + n = reply.Length, 1, 0), (n + 8) >> 8, (n + 8) And 255, 0, 0, 1, 0}, 0, 8)
                    s.Write(reply, i, n)
                Next
            Loop
        Catch ex As IOException
            s.Close() ' the client has gone
        End Try
    End Sub

    Private Function Answer(type As Byte, data As Byte()) As Byte()
        ' PRELOGIN: VERSION, ENCRYPTION not supported; LOGIN7: collation ENVCHANGE, LOGINACK, DONE
        If type = &H12 Then Return Convert.FromHexString("00000B00060100110001FF10000000000002")
        ' Every LOGIN7 is acknowledged whatever user and password it carries, unlike SQL Server,
        ' which rejects a wrong login.
        If type = &H10 Then Return Convert.FromHexString("E3080007050904D0003400AD0C00017400000401530010000000FD000000000000000000000000")
        Dim r As New BinaryReader(New MemoryStream(data), Encoding.Unicode)
        r.ReadBytes(r.ReadInt32() - 4) ' ALL_HEADERS
        If type = 1 Then Return Run(New String(r.ReadChars(data.Length)), {}, False)
        ' RPC: name, option flags, then parameters
        Dim name = New String(r.ReadChars(r.ReadUInt16()))
        Dim args As New List(Of SqliteParameter)
        r.ReadUInt16()
        While r.BaseStream.Position < data.Length
            Dim arg As New SqliteParameter(New String(r.ReadChars(r.ReadByte())), DBNull.Value)
            r.ReadByte()
            Dim t = r.ReadByte()
            If t = &HE7 Then
                r.ReadBytes(7)
                Dim n = r.ReadUInt16()
                If n < &HFFFF Then arg.Value = New String(r.ReadChars(n / 2))
            ElseIf r.ReadByte() > 0 And r.ReadByte() > 0 Then
                Select Case t
                    Case &H26 : arg.Value = r.ReadInt32()
                    Case &H68 : arg.Value = r.ReadBoolean()
                    Case &H6D : arg.Value = r.ReadDouble()
                    Case Else : arg.Value = Epoch.AddDays(r.ReadInt32()).AddMilliseconds(r.ReadUInt32() / 0.3)
                End Select
            End If
            args.Add(arg)
        End While
        Return Run(procs(name), args, True)
    End Function

    ' Runs a batch, or a procedure body whose RETURN expression becomes RETURNSTATUS.
    Private Function Run(sql As String, args As IEnumerable(Of SqliteParameter), rpc As Boolean) As Byte()
        Dim w As New BinaryWriter(New MemoryStream, Encoding.Unicode)
        ' Only the text before the first RETURN runs as the body, and the text after it is
        ' evaluated afterwards as the status; in SQL Server, RETURN simply ends the procedure.
        Dim parts = Regex.Split(sql & " RETURN 0", "\bRETURN\b")
        Dim cmd As New SqliteCommand(parts(0), db)
        cmd.Parameters.AddRange(args)
        Try
            Using r = cmd.ExecuteReader()
                While r.FieldCount > 0
                    Done(w, If(rpc, &HFF, &HFD), &H11, WriteResult(w, r))
                    r.NextResult()
                End While
                Done(w, If(rpc, &HFF, &HFD), If(rpc, &H11, &H10), r.RecordsAffected)
            End Using
            If rpc Then
                cmd.CommandText = "SELECT " & parts(1).Replace("SCOPE_IDENTITY()", "last_insert_rowid()")
                w.Write(CByte(&H79))
                w.Write(Convert.ToInt32(cmd.ExecuteScalar()))
                Done(w, &HFE, 0, 0)
            End If
        Catch ex As Exception
            ' ERROR, so that SqlClient throws SqlException
            w.BaseStream.SetLength(0)
            w.Write(CByte(&HAA))
            w.Write(CUShort(15 + ex.Message.Length * 2))
            w.Write(Convert.FromHexString("50C300000110")) ' number 50000, state 1, class 16
            w.Write(CUShort(ex.Message.Length))
            w.Write(ex.Message.ToCharArray())
            w.Write(New Byte(5) {})
            Done(w, If(rpc, &HFE, &HFD), 2, 0)
        End Try
        Return CType(w.BaseStream, MemoryStream).ToArray()
    End Function

    ' COLMETADATA and ROWs; returns the row count
    Private Shared Function WriteResult(w As BinaryWriter, r As SqliteDataReader) As Long
        ' Any column type other than int, bit, float or datetime matches the empty entry and goes
        ' out as nvarchar, while SQL Server describes each column by its own type.
        Dim kinds = Enumerable.Range(0, r.FieldCount).Select(Function(i) Array.FindIndex({"int", "bit", "float", "datetime", ""},
            Function(k) r.GetDataTypeName(i).ToLower().StartsWith(k))).ToArray()
        w.Write(CByte(&H81))
        w.Write(CUShort(r.FieldCount))
        For i = 0 To r.FieldCount - 1
            w.Write(New Byte() {0, 0, 0, 0, 1, 0})
            w.Write(TypeInfos(kinds(i)))
            w.Write(CByte(r.GetName(i).Length))
            w.Write(r.GetName(i).ToCharArray())
        Next
        Dim rows = 0
        While r.Read()
            rows += 1
            w.Write(CByte(&HD1))
            For i = 0 To r.FieldCount - 1
                If r.IsDBNull(i) Then
                    w.Write(If(kinds(i) = 4, {&HFF, &HFF}, New Byte() {0}))
                ElseIf kinds(i) = 4 Then
                    w.Write(CUShort(r.GetString(i).Length * 2))
                    w.Write(r.GetString(i).ToCharArray())
                Else
                    w.Write(TypeInfos(kinds(i))(1))
                    Select Case kinds(i)
                        Case 0 : w.Write(r.GetInt32(i))
                        Case 1 : w.Write(r.GetBoolean(i))
                        Case 2 : w.Write(r.GetDouble(i))
                        Case 3
                            w.Write((r.GetDateTime(i).Date - Epoch).Days)
                            w.Write(CUInt(r.GetDateTime(i).TimeOfDay.TotalMilliseconds * 0.3))
                    End Select
                End If
            Next
        End While
        Return rows
    End Function

    Private Shared Sub Done(w As BinaryWriter, token As Byte, status As UShort, count As Long)
        w.Write(token)
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
    End Sub
End Class
