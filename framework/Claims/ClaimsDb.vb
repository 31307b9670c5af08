' Database helpers of the claims logic. Each routine works on its own pooled connection, so it
' never meets a reader the calling screen still holds open on gDBConnection1..3. Values go in as
' parameters given as name/value pairs.
Namespace SchedulerGlobals
    Friend Module ClaimsDb

        Friend Function OpenClaimsConnection() As SqlClient.SqlConnection
            Dim cn As New SqlClient.SqlConnection(Melralin.Solutions.globals.swglobals.gDBConnection1.ConnectionString)
            cn.Open()
            Return cn
        End Function

        Friend Function NewCommand(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal sql As String, ByVal args() As Object) As SqlClient.SqlCommand
            Dim cmd As New SqlClient.SqlCommand(sql, cn, tx)
            For i As Integer = 0 To args.Length - 2 Step 2
                Dim v As Object = args(i + 1)
                If v Is Nothing Then v = DBNull.Value
                cmd.Parameters.AddWithValue(CStr(args(i)), v)
            Next
            Return cmd
        End Function

        ''' <summary>Runs work in one transaction on cn: committed when it returns, rolled back when it throws.</summary>
        Friend Sub InTransaction(ByVal cn As SqlClient.SqlConnection, ByVal work As Action(Of SqlClient.SqlTransaction))
            Dim tx As SqlClient.SqlTransaction = cn.BeginTransaction()
            Try
                work(tx)
                tx.Commit()
            Catch
                tx.Rollback()
                Throw
            End Try
        End Sub

        ''' <summary>InTransaction on a connection of its own.</summary>
        Friend Sub InTransaction(ByVal work As Action(Of SqlClient.SqlConnection, SqlClient.SqlTransaction))
            Using cn As SqlClient.SqlConnection = OpenClaimsConnection()
                InTransaction(cn, Sub(tx) work(cn, tx))
            End Using
        End Sub

        Friend Function Exec(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal sql As String, ByVal ParamArray args() As Object) As Integer
            Using cmd As SqlClient.SqlCommand = NewCommand(cn, tx, sql, args)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Friend Function Scalar(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal sql As String, ByVal ParamArray args() As Object) As Object
            Using cmd As SqlClient.SqlCommand = NewCommand(cn, tx, sql, args)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Friend Function Rows(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal sql As String, ByVal ParamArray args() As Object) As DataTable
            Dim t As New DataTable
            Using cmd As SqlClient.SqlCommand = NewCommand(cn, tx, sql, args)
                Using rdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    t.Load(rdr)
                End Using
            End Using
            Return t
        End Function

        ''' <summary>Next key of a table: its highest key plus one, read inside the transaction.</summary>
        Friend Function NextKey(ByVal cn As SqlClient.SqlConnection, ByVal tx As SqlClient.SqlTransaction, ByVal table As String, ByVal keyColumn As String) As Integer
            Return ToInt(Scalar(cn, tx, "select coalesce(max(" & keyColumn & "), 0) + 1 from " & table))
        End Function

        Friend Function ToInt(ByVal v As Object) As Integer
            If v Is Nothing OrElse IsDBNull(v) Then Return 0
            Return CInt(v)
        End Function

        Friend Function ToDec(ByVal v As Object) As Decimal
            If v Is Nothing OrElse IsDBNull(v) Then Return 0D
            Return CDec(v)
        End Function

        Friend Function ToStr(ByVal v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Return CStr(v).Trim()
        End Function

        Friend Function EmployeeId() As Integer
            Return CInt(Melralin.Solutions.globals.swglobals.gnEmployeeId)
        End Function

        Friend Function TimeOffset() As Decimal
            Return CDec(Melralin.Solutions.globals.swglobals.gTimeOffset)
        End Function

        ''' <summary>Insurance level as P, S or T from "P"/"S"/"T" or 1/2/3; anything else is "".</summary>
        Friend Function LevelLetter(ByVal level As Object) As String
            Dim s As String = ToStr(level).ToUpper()
            Select Case s
                Case "P", "1" : Return "P"
                Case "S", "2" : Return "S"
                Case "T", "3" : Return "T"
            End Select
            Return ""
        End Function

    End Module
End Namespace
