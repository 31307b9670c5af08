' Stands in for one SQL Server connection: a TDS client of the listener, served by its own
' PostgreSQL connection (login, SQL batches, sp_executesql, transactions, errors).
Imports Npgsql
Imports NpgsqlTypes

Friend Class Session
    Private Shared ReadOnly LogOn As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_LOG") = "1"
    Private ReadOnly _client As TcpClient
    Private ReadOnly _pgConnString As String
    Private _pg As NpgsqlConnection
    Private _io As TdsPackets
    Private _txn As Long          ' descriptor of the open transaction, 0 when none
    Private _nextTxn As Long = 1

    Public Sub New(client As TcpClient, pgConnString As String)
        _client = client
        _pgConnString = pgConnString
    End Sub

    Public Sub Run()
        Try
            Using _client
                _io = New TdsPackets(_client.GetStream())
                Dim type As Byte, status As Byte
                Do
                    Dim body = _io.Read(type, status)
                    If body Is Nothing Then Exit Do
                    ' a pooled connection's first request asks for a reset (status bit 0x08)
                    If (status And 8) <> 0 AndAlso _pg IsNot Nothing Then ResetSession()
                    Select Case type
                        Case &H12 : _io.Send(PreLoginReply())
                        Case &H10 : Login(body)
                        Case &H1
                            Dim r As New TdsReader(body)
                            r.SkipAllHeaders()
                            RunBatch(r.Unicode((body.Length - r.Pos) \ 2), New ParamBinder)
                        Case &H3 : Rpc(body)
                        Case &HE : Transaction(body)
                        Case &H6
                            Dim w As New TdsWriter
                            w.Done(TdsWriter.DONE_ATTN, 0, 0)
                            _io.Send(w.ToArray())
                        Case Else : Exit Do
                    End Select
                Loop
            End Using
        Catch ex As Exception
            If LogOn Then Console.Error.WriteLine("session ended: " & ex.Message)
        Finally
            _pg?.Dispose()
        End Try
    End Sub

    Private Sub Log(sql As String)
        If LogOn Then Console.Error.WriteLine(sql.Replace(vbCr, " ").Replace(vbLf, " ").Trim())
    End Sub

    ''' <summary>PRELOGIN answer: version 15.0.2000, encryption not supported (0x02), no MARS.</summary>
    Private Shared Function PreLoginReply() As Byte()
        Dim w As New TdsWriter
        Dim lengths = {6, 1, 1, 4, 1}   ' VERSION, ENCRYPTION, INSTOPT, THREADID, MARS
        Dim offset = lengths.Length * 5 + 1
        For i = 0 To lengths.Length - 1
            w.B(i) : w.B(offset >> 8) : w.B(offset) : w.B(0) : w.B(lengths(i))
            offset += lengths(i)
        Next
        w.B(&HFF)
        w.Bytes({15, 0, 7, &HD0, 0, 0}) : w.B(2) : w.B(0) : w.U32(0) : w.B(0)
        Return w.ToArray()
    End Function

    ''' <summary>LOGIN7: any user and password; takes the packet size and opens PostgreSQL.</summary>
    Private Sub Login(body As Byte())
        Dim size = BitConverter.ToInt32(body, 8)
        If size >= 512 AndAlso size <= 32767 Then _io.PacketSize = size
        Dim w As New TdsWriter
        Try
            _pg = New NpgsqlConnection(_pgConnString)
            _pg.Open()
            w.LoginAck()
        Catch ex As Exception
            w.Error("Login failed: " & ex.Message)
            w.Done(TdsWriter.DONE_ERROR, 0, 0)
        End Try
        _io.Send(w.ToArray())
    End Sub

    Private Sub ResetSession()
        If _txn <> 0 Then Query("ROLLBACK", New ParamBinder) : _txn = 0
        Query("DISCARD ALL", New ParamBinder)
    End Sub

    ''' <summary>RPC: sp_executesql (@stmt, @params, then the parameters).</summary>
    Private Sub Rpc(body As Byte())
        Dim prms As New ParamBinder
        Dim stmt As String
        Try
            Dim r As New TdsReader(body)
            r.SkipAllHeaders()
            Dim nameLen = r.U16()
            Dim proc = If(nameLen = &HFFFF, "#" & r.U16(), r.Unicode(nameLen))
            r.U16() ' option flags
            ' Only sp_executesql is run, given by name or in its numeric form. SQL Server's other
            ' system procedures, such as sp_prepare and sp_execute, end here in an error.
            If proc <> "#10" AndAlso Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("Procedure " & proc & " is not available; only sp_executesql is.")
            End If
            Dim n = 0
            stmt = Nothing
            While Not r.AtEnd AndAlso r.Data(r.Pos) <> &HFF
                Dim name = r.Unicode(r.B())
                ' The status flags are skipped and no parameter values are sent back. SQL Server,
                ' by contrast, returns the final value of each OUTPUT parameter.
                r.B() ' status flags
                Dim value As Object = Nothing
                Dim type = r.ParamValue(value)
                If n = 0 Then stmt = CStr(value)
                If n >= 2 Then prms.All(name) = New NpgsqlParameter With {.NpgsqlDbType = type, .Value = If(value, DBNull.Value)}
                n += 1
            End While
        Catch ex As Exception
            Dim w As New TdsWriter
            w.Error(ex.Message)
            w.Done(TdsWriter.DONE_ERROR, 0, 0)
            _io.Send(w.ToArray())
            Return
        End Try
        RunBatch(If(stmt, ""), prms)
    End Sub

    ''' <summary>Transaction manager request: 5 begin, 7 commit, 8 rollback.</summary>
    Private Sub Transaction(body As Byte())
        Dim r As New TdsReader(body)
        r.SkipAllHeaders()
        Dim kind = r.U16()
        Dim w As New TdsWriter
        Try
            Select Case kind
                Case 5
                    Query("BEGIN", New ParamBinder)
                    _txn = _nextTxn : _nextTxn += 1
                    w.EnvChange(8, BitConverter.GetBytes(_txn), {})
                Case 7, 8
                    Query(If(kind = 7, "COMMIT", "ROLLBACK"), New ParamBinder)
                    w.EnvChange(If(kind = 7, 9, 10), {}, BitConverter.GetBytes(_txn))
                    _txn = 0
                Case Else
                    ' Save points and the other transaction-manager requests that SQL Server
                    ' accepts are refused with this error.
                    Throw New NotSupportedException("Transaction request " & kind & " is not supported.")
            End Select
            w.Done(0, 0, 0)
        Catch ex As Exception
            w.Error(Message(ex))
            w.Done(TdsWriter.DONE_ERROR, 0, 0)
        End Try
        _io.Send(w.ToArray())
    End Sub

    Private Shared Function Message(ex As Exception) As String
        Return If(TryCast(ex, PostgresException)?.MessageText, ex.Message)
    End Function

    ''' <summary>Runs each statement of a batch and sends its result sets and row counts; stops at the first error.</summary>
    Private Sub RunBatch(sql As String, prms As ParamBinder)
        Dim w As New TdsWriter
        Dim vars As New Dictionary(Of String, TSqlVariable)
        Try
            For Each st In TSql.Split(sql)
                w.Mark()
                Select Case TSql.Kind(st)
                    Case "declare"
                        For Each d In TSql.ParseDeclare(st)
                            Dim v As New TSqlVariable With {.PgType = d.Item2}
                            If d.Item3 IsNot Nothing Then v.Value = Query("SELECT " & CastText(d.Item3, v.PgType, vars, prms), prms)(0)
                            vars(d.Item1) = v
                        Next
                    Case "setvar"
                        Dim s = TSql.ParseSet(st)
                        Dim v = Var(vars, s.Item1)
                        v.Value = Query("SELECT " & CastText(s.Item2, v.PgType, vars, prms), prms)(0)
                    Case "selectvar"
                        Dim rest As List(Of String) = Nothing
                        Dim items = TSql.ParseSelectVars(st, rest)
                        Dim exprs = items.Select(Function(i) CastText(i.Item2, Var(vars, i.Item1).PgType, vars, prms)).ToList()
                        Dim row = Query("SELECT " & String.Join(", ", exprs) & " " & TSql.Rewrite(rest, vars, prms), prms)
                        If row IsNot Nothing Then
                            For n = 0 To items.Count - 1
                                vars(items(n).Item1).Value = row(n)
                            Next
                        End If
                    ' SET NOCOUNT ON is ignored too, so row counts still go into the DONE tokens,
                    ' where SQL Server would leave them out.
                    Case "option"
                        ' SET NOCOUNT ON and the like: nothing to do
                    Case Else
                        Execute(TSql.Rewrite(st, vars, prms), prms, w)
                End Select
            Next
        Catch ex As Exception
            ' The rest of the batch is skipped after any error. SQL Server instead goes on with
            ' the next statement after most statement-level errors.
            w.Rollback()
            w.Error(Message(ex))
            w.Done(TdsWriter.DONE_ERROR Or TdsWriter.DONE_MORE, 0, 0)
            If _pg Is Nothing OrElse _pg.FullState.HasFlag(System.Data.ConnectionState.Broken) Then w.Finish() : _io.Send(w.ToArray()) : Throw
        End Try
        w.Finish()
        _io.Send(w.ToArray())
    End Sub

    Private Shared Function Var(vars As Dictionary(Of String, TSqlVariable), name As String) As TSqlVariable
        If Not vars.ContainsKey(name) Then Throw New InvalidOperationException("Must declare the scalar variable """ & name & """.")
        Return vars(name)
    End Function

    Private Shared Function CastText(expr As List(Of String), pgType As String, vars As Dictionary(Of String, TSqlVariable), prms As ParamBinder) As String
        Return "CAST((" & TSql.Rewrite(expr, vars, prms) & ") AS " & pgType & ")::text"
    End Function

    ''' <summary>Runs sql and gives the last row's values as text (Nothing for NULL), or Nothing if no row.</summary>
    Private Function Query(sql As String, prms As ParamBinder) As String()
        Log(sql)
        Using cmd As New NpgsqlCommand(sql, _pg)
            prms.AddTo(cmd)
            Using rd = cmd.ExecuteReader()
                Dim row As String() = Nothing
                While rd.Read()
                    row = Enumerable.Range(0, rd.FieldCount).Select(Function(i) If(rd.IsDBNull(i), Nothing, rd.GetString(i))).ToArray()
                End While
                Return row
            End Using
        End Using
    End Function

    ''' <summary>Runs one statement and writes its result set (COLMETADATA, ROWs, DONE) or its row count.</summary>
    Private Sub Execute(sql As String, prms As ParamBinder, w As TdsWriter)
        Log(sql)
        Using cmd As New NpgsqlCommand(sql, _pg)
            prms.AddTo(cmd)
            Using rd = cmd.ExecuteReader()
                Dim results = 0
                Do
                    If rd.FieldCount = 0 Then Continue Do
                    results += 1
                    Dim rows As New List(Of Object())
                    While rd.Read()
                        Dim r(rd.FieldCount - 1) As Object
                        For i = 0 To r.Length - 1
                            r(i) = If(rd.IsDBNull(i), Nothing, rd.GetValue(i))
                        Next
                        rows.Add(r)
                    End While
                    Dim cols = Enumerable.Range(0, rd.FieldCount).Select(Function(i) TdsColumn.Plan(rd.GetName(i), rd.GetFieldType(i), rows, i)).ToList()
                    w.ColMetadata(cols)
                    For Each r In rows
                        w.Row(cols, r)
                    Next
                    w.Done(TdsWriter.DONE_MORE Or TdsWriter.DONE_COUNT, &HC1, rows.Count)
                Loop While rd.NextResult()
                If results = 0 Then
                    Dim n = rd.RecordsAffected
                    w.Done(If(n >= 0, TdsWriter.DONE_MORE Or TdsWriter.DONE_COUNT, TdsWriter.DONE_MORE), 0, Math.Max(n, 0))
                End If
            End Using
        End Using
    End Sub
End Class
