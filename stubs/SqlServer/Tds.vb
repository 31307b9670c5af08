' Stands in for SQL Server's TDS 7.4 wire format (the parts System.Data.SqlClient uses, see
' shared/TDS-NOTES.md): packets, reply tokens, result columns and sp_executesql parameters.
Imports System.Numerics
Imports NpgsqlTypes

''' <summary>Reads and writes TDS packets on a client stream.</summary>
Friend Class TdsPackets
    Private ReadOnly _s As Stream
    Public PacketSize As Integer = 4096

    Public Sub New(s As Stream)
        _s = s
    End Sub

    ''' <summary>Reads one whole message; Nothing when the client has gone. Status is the first packet's.</summary>
    Public Function Read(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream
        Dim header(7) As Byte
        Dim first = True
        Do
            If Not Fill(header) Then Return Nothing
            If first Then type = header(0) : status = header(1) : first = False
            Dim data(((CInt(header(2)) << 8) Or header(3)) - 9) As Byte
            If Not Fill(data) Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop Until (header(1) And 1) = 1
        Return body.ToArray()
    End Function

    Private Function Fill(buf As Byte()) As Boolean
        Dim n = 0
        While n < buf.Length
            Dim k = _s.Read(buf, n, buf.Length - n)
            If k <= 0 Then Return False
            n += k
        End While
        Return True
    End Function

    ''' <summary>Sends a reply (type 4), split at the client's packet size.</summary>
    Public Sub Send(data As Byte(), Optional type As Byte = 4)
        Dim max = PacketSize - 8, pos = 0, id As Byte = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            ' Bytes 4 and 5, the SPID, are always 0 here, where SQL Server puts the session's
            ' process id.
            Dim header As Byte() = {type, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, id, 0}
            _s.Write(header, 0, 8)
            _s.Write(data, pos, n)
            pos += n
            id = CByte((id + 1) And 255)
        Loop Until pos >= data.Length
        _s.Flush()
    End Sub
End Class

''' <summary>A result column as sent: TDS type, length and scale.</summary>
Friend Class TdsColumn
    Public Const INTN As Byte = &H26, BITN As Byte = &H68, FLTN As Byte = &H6D, DECIMALN As Byte = &H6A
    Public Const DATETIME2N As Byte = &H2A, NVARCHAR As Byte = &HE7, BIGVARBIN As Byte = &HA5
    Public Name As String
    Public Type As Byte
    Public Size As Integer      ' INTN/FLTN bytes; NVARCHAR/VARBINARY max bytes, &HFFFF = (max)
    Public Scale As Integer

    ''' <summary>Picks the TDS type for a PostgreSQL column from its .NET type and the buffered values.</summary>
    Public Shared Function Plan(name As String, t As Type, rows As List(Of Object()), i As Integer) As TdsColumn
        ' The TDS type is drawn from the buffered values, not from a declared column type as in
        ' SQL Server: bigint columns whose values all fit go out as 4-byte int, decimal scale is
        ' the largest scale among the rows, and text or binary becomes (max) only when some value
        ' exceeds 4000 characters or 8000 bytes.
        Dim c As New TdsColumn With {.Name = If(name = "?column?", "", name)}
        Dim vals = rows.Select(Function(r) r(i)).Where(Function(v) v IsNot Nothing).ToList()
        If t Is GetType(Short) OrElse t Is GetType(Byte) Then
            c.Type = INTN : c.Size = 2
        ElseIf t Is GetType(Integer) Then
            c.Type = INTN : c.Size = 4
        ElseIf t Is GetType(Long) Then
            ' count(*), sum(int) and the like are bigint in PostgreSQL but int in SQL Server
            c.Type = INTN : c.Size = If(vals.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), 4, 8)
        ElseIf t Is GetType(Boolean) Then
            c.Type = BITN : c.Size = 1
        ElseIf t Is GetType(Single) Then
            c.Type = FLTN : c.Size = 4
        ElseIf t Is GetType(Double) Then
            c.Type = FLTN : c.Size = 8
        ElseIf t Is GetType(Decimal) Then
            c.Type = DECIMALN : c.Size = 17
            c.Scale = If(vals.Count = 0, 0, vals.Max(Function(v) (Decimal.GetBits(CDec(v))(3) >> 16) And 255))
        ElseIf t Is GetType(DateTime) OrElse t Is GetType(DateOnly) Then
            c.Type = DATETIME2N : c.Size = 8 : c.Scale = 7
        ElseIf t Is GetType(Byte()) Then
            c.Type = BIGVARBIN : c.Size = If(vals.Any(Function(v) CType(v, Byte()).Length > 8000), &HFFFF, 8000)
        Else
            c.Type = NVARCHAR : c.Size = If(vals.Any(Function(v) Text(v).Length > 4000), &HFFFF, 8000)
        End If
        Return c
    End Function

    Public Shared Function Text(v As Object) As String
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class

''' <summary>Builds the tokens of one reply.</summary>
Friend Class TdsWriter
    Public Const DONE_MORE = 1, DONE_ERROR = 2, DONE_COUNT = &H10, DONE_ATTN = &H20
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly _m As New MemoryStream
    Private _lastDone As Integer = -1
    Private _mark As Long, _markDone As Integer

    ''' <summary>Mark remembers the end of the reply; Rollback drops what a failed statement wrote after it.</summary>
    Public Sub Mark()
        _mark = _m.Length : _markDone = _lastDone
    End Sub
    Public Sub Rollback()
        _m.SetLength(_mark) : _lastDone = _markDone
    End Sub

    Public Function ToArray() As Byte()
        Return _m.ToArray()
    End Function

    Public Sub B(v As Integer)
        _m.WriteByte(CByte(v And 255))
    End Sub
    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Public Sub U32(v As Long)
        U16(CInt(v And &HFFFF)) : U16(CInt((v >> 16) And &HFFFF))
    End Sub
    Public Sub U64(v As Long)
        U32(v And &HFFFFFFFFL) : U32((v >> 32) And &HFFFFFFFFL)
    End Sub
    Public Sub Bytes(b As Byte())
        _m.Write(b, 0, b.Length)
    End Sub
    ''' <summary>B_VARCHAR: byte count of characters, then UTF-16.</summary>
    Public Sub BVarChar(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    ''' <summary>US_VARCHAR: ushort count of characters, then UTF-16.</summary>
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(status As Integer, curCmd As Integer, count As Long)
        B(&HFD) : _lastDone = CInt(_m.Position)
        U16(status) : U16(curCmd) : U64(count)
    End Sub

    ''' <summary>Clears the MORE bit of the last DONE, or adds a final DONE if there was none.</summary>
    Public Sub Finish()
        If _lastDone < 0 Then Done(0, 0, 0) : Return
        Dim buf = _m.GetBuffer()
        buf(_lastDone) = CByte(buf(_lastDone) And Not DONE_MORE)
    End Sub

    Public Sub [Error](message As String)
        Dim msg = If(message.Length > 4000, message.Substring(0, 4000), message)
        B(&HAA) : U16(4 + 1 + 1 + 2 + msg.Length * 2 + 1 + 1 + 4)
        U32(50000) : B(1) : B(16) : UsVarChar(msg) : BVarChar("") : BVarChar("") : U32(1)
    End Sub

    ''' <summary>ENVCHANGE with binary new/old values (collation, transactions).</summary>
    Public Sub EnvChange(type As Integer, newValue As Byte(), oldValue As Byte())
        B(&HE3) : U16(3 + newValue.Length + oldValue.Length)
        B(type) : B(newValue.Length) : Bytes(newValue) : B(oldValue.Length) : Bytes(oldValue)
    End Sub

    Public Sub LoginAck()
        ' Only the collation ENVCHANGE comes before LOGINACK here; SQL Server also sends database,
        ' language and packet size changes at login.
        EnvChange(7, Collation, {})
        Const prog = "SqlServerStandIn"
        B(&HAD) : U16(1 + 4 + 1 + prog.Length * 2 + 4)
        B(1) : Bytes({&H74, 0, 0, 4}) : BVarChar(prog) : Bytes({15, 0, 7, &HD0})
        Done(0, 0, 0)
    End Sub

    Public Sub ColMetadata(cols As List(Of TdsColumn))
        B(&H81) : U16(cols.Count)
        For Each c In cols
            ' Every column gets user type 0 and only the nullable flag, where SQL Server sets the
            ' flags from the column's definition.
            U32(0) : U16(1) : B(c.Type)    ' user type, flags (nullable)
            Select Case c.Type
                ' Precision is always 38 here; SQL Server sends the column's own precision.
                Case TdsColumn.DECIMALN : B(c.Size) : B(38) : B(c.Scale)
                Case TdsColumn.DATETIME2N : B(c.Scale)
                Case TdsColumn.NVARCHAR : U16(c.Size) : Bytes(Collation)
                Case TdsColumn.BIGVARBIN : U16(c.Size)
                Case Else : B(c.Size)
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(cols As List(Of TdsColumn), values As Object())
        B(&HD1)
        For i = 0 To cols.Count - 1
            Dim c = cols(i), v = values(i)
            Select Case c.Type
                Case TdsColumn.NVARCHAR
                    VarBytes(c, If(v Is Nothing, Nothing, Encoding.Unicode.GetBytes(TdsColumn.Text(v))))
                Case TdsColumn.BIGVARBIN
                    VarBytes(c, CType(v, Byte()))
                Case Else
                    If v Is Nothing Then B(0) : Continue For
                    B(c.Size)
                    Select Case c.Type
                        Case TdsColumn.INTN : Bytes(If(c.Size = 2, BitConverter.GetBytes(CShort(v)), If(c.Size = 4, BitConverter.GetBytes(CInt(v)), BitConverter.GetBytes(CLng(v)))))
                        Case TdsColumn.BITN : B(If(CBool(v), 1, 0))
                        Case TdsColumn.FLTN : Bytes(If(c.Size = 4, BitConverter.GetBytes(CSng(v)), BitConverter.GetBytes(CDbl(v))))
                        Case TdsColumn.DECIMALN : DecimalValue(CDec(v), c.Scale)
                        Case TdsColumn.DATETIME2N
                            Dim d = If(TypeOf v Is DateOnly, CType(v, DateOnly).ToDateTime(TimeOnly.MinValue), CDate(v))
                            If d.Kind = DateTimeKind.Utc Then d = d.ToLocalTime()
                            Dim t = BitConverter.GetBytes(d.TimeOfDay.Ticks), days = BitConverter.GetBytes((d.Date - Date.MinValue).Days)
                            _m.Write(t, 0, 5) : _m.Write(days, 0, 3)
                    End Select
            End Select
        Next
    End Sub

    Private Sub VarBytes(c As TdsColumn, b As Byte())
        If c.Size <> &HFFFF Then
            If b Is Nothing Then U16(&HFFFF) Else U16(b.Length) : Bytes(b)
        ElseIf b Is Nothing Then
            U64(-1)
        Else
            U64(b.Length)
            If b.Length > 0 Then U32(b.Length) : Bytes(b)
            U32(0)
        End If
    End Sub

    ''' <summary>Sign byte and a 16-byte magnitude at the column's scale.</summary>
    Private Sub DecimalValue(d As Decimal, scale As Integer)
        Dim bits = Decimal.GetBits(d)
        Dim lowHighZero(12) As Byte ' the 96-bit integer of the decimal, little-endian, and a 0 so it reads as positive
        Buffer.BlockCopy(bits, 0, lowHighZero, 0, 12)
        Dim mag = New BigInteger(lowHighZero) * BigInteger.Pow(10, scale - ((bits(3) >> 16) And 255))
        Dim raw = mag.ToByteArray()
        Dim out(15) As Byte
        Array.Copy(raw, out, Math.Min(16, raw.Length))
        B(If(bits(3) < 0, 0, 1)) : Bytes(out)
    End Sub
End Class

''' <summary>Reads the fields of a request body.</summary>
Friend Class TdsReader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte())
        Me.Data = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property
    Public Function B() As Integer
        Pos += 1 : Return Data(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4 : Return BitConverter.ToInt32(Data, Pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(Data, Pos, r, 0, n) : Pos += n
        Return r
    End Function
    Public Function Unicode(chars As Integer) As String
        Pos += chars * 2 : Return Encoding.Unicode.GetString(Data, Pos - chars * 2, chars * 2)
    End Function

    ''' <summary>Skips the ALL_HEADERS block that starts batches, RPCs and transaction requests.</summary>
    Public Sub SkipAllHeaders()
        Pos += BitConverter.ToInt32(Data, Pos)
    End Sub

    ''' <summary>Reads one RPC parameter value with its TYPE_INFO; returns the PostgreSQL type to bind it as.</summary>
    Public Function ParamValue(ByRef value As Object) As NpgsqlDbType
        Dim type = B()
        value = Nothing
        Select Case type
            Case &H26 ' INTN
                B()
                Select Case B()
                    Case 1 : value = CShort(B()) : Return NpgsqlDbType.Smallint
                    Case 2 : value = BitConverter.ToInt16(Take(2), 0) : Return NpgsqlDbType.Smallint
                    Case 4 : value = I32() : Return NpgsqlDbType.Integer
                    Case 8 : value = BitConverter.ToInt64(Take(8), 0) : Return NpgsqlDbType.Bigint
                End Select
                Return NpgsqlDbType.Integer
            Case &H68 ' BITN: untyped '1'/'0', so it fits boolean, integer and char columns
                B()
                If B() = 1 Then value = If(B() <> 0, "1", "0")
                Return NpgsqlDbType.Unknown
            Case &H6D ' FLTN
                B()
                Select Case B()
                    Case 4 : value = BitConverter.ToSingle(Take(4), 0) : Return NpgsqlDbType.Real
                    Case 8 : value = BitConverter.ToDouble(Take(8), 0)
                End Select
                Return NpgsqlDbType.Double
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                B() : B()
                Dim scale = B(), n = B()
                If n > 0 Then
                    Dim positive = B() = 1
                    Dim mag(15) As Byte
                    Array.Copy(Take(n - 1), mag, n - 1)
                    value = New Decimal(BitConverter.ToInt32(mag, 0), BitConverter.ToInt32(mag, 4), BitConverter.ToInt32(mag, 8), Not positive, CByte(scale))
                End If
                Return NpgsqlDbType.Numeric
            Case &H6E ' MONEYN
                B()
                Select Case B()
                    Case 4 : value = I32() / 10000D
                    Case 8 : Dim hi As Long = I32() : value = ((hi << 32) Or CUInt(I32())) / 10000D
                End Select
                Return NpgsqlDbType.Numeric
            Case &H6F ' DATETIMN
                B()
                Select Case B()
                    Case 4 : value = New DateTime(1900, 1, 1).AddDays(U16()).AddMinutes(U16())
                    Case 8 : value = New DateTime(1900, 1, 1).AddDays(I32()).AddMilliseconds(Math.Round(CUInt(I32()) * 10 / 3.0))
                End Select
                Return NpgsqlDbType.Timestamp
            Case &H28 ' DATEN
                If B() = 3 Then value = Date.MinValue.AddDays(Days3())
                Return NpgsqlDbType.Date
            Case &H29 ' TIMEN
                Dim scale = B(), n = B()
                If n > 0 Then value = New TimeSpan(Time(n, scale))
                Return NpgsqlDbType.Time
            Case &H2A, &H2B ' DATETIME2N, DATETIMEOFFSETN
                Dim scale = B(), n = B()
                If n > 0 Then
                    Dim ticks = Time(n - If(type = &H2A, 3, 5), scale)
                    Dim d = Date.MinValue.AddDays(Days3()).AddTicks(ticks)
                    If type = &H2B Then d = d.AddMinutes(CShort(U16()))
                    value = d
                End If
                Return NpgsqlDbType.Timestamp
            Case &H24 ' GUIDN
                B()
                If B() = 16 Then value = New Guid(Take(16))
                Return NpgsqlDbType.Uuid
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR: untyped, so PostgreSQL infers the type
                Dim max = U16()
                Pos += 5
                Dim b = VarBytes(max = &HFFFF)
                ' VARCHAR and CHAR bytes are decoded as Latin-1, and the collation skipped above
                ' is ignored; SQL Server decodes them by that collation's code page.
                If b IsNot Nothing Then value = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(b), Encoding.Latin1.GetString(b))
                Return NpgsqlDbType.Unknown
            Case &HA5, &HAD ' VARBINARY, BINARY
                value = VarBytes(U16() = &HFFFF)
                Return NpgsqlDbType.Bytea
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                I32()
                If type <> &H22 Then Pos += 5
                Dim n = I32()
                If n >= 0 Then
                    Dim b = Take(n)
                    value = If(type = &H63, Encoding.Unicode.GetString(b), If(type = &H23, CObj(Encoding.Latin1.GetString(b)), b))
                End If
                Return If(type = &H22, NpgsqlDbType.Bytea, NpgsqlDbType.Unknown)
        End Select
        ' Types not matched above, such as xml or sql_variant, are refused here, while SQL Server
        ' accepts them as RPC parameters.
        Throw New NotSupportedException("parameter type 0x" & type.ToString("X2") & " is not supported")
    End Function

    Private Function Days3() As Integer
        Return B() Or (B() << 8) Or (B() << 16)
    End Function

    Private Function Time(n As Integer, scale As Integer) As Long
        Dim raw(7) As Byte
        Array.Copy(Take(n), raw, n)
        Return BitConverter.ToInt64(raw, 0) * CLng(Math.Pow(10, 7 - scale))
    End Function

    ''' <summary>USHORT-length bytes, or PLP chunks when isPlp; Nothing for NULL.</summary>
    Private Function VarBytes(isPlp As Boolean) As Byte()
        If Not isPlp Then
            Dim n = U16()
            Return If(n = &HFFFF, Nothing, Take(n))
        End If
        Dim total = BitConverter.ToUInt64(Take(8), 0)
        If total = ULong.MaxValue Then Return Nothing
        Dim m As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            m.Write(Take(n), 0, n)
        Loop
        Return m.ToArray()
    End Function
End Class
