' Tests of the SQL Server stand-in (stubs/SqlServer) through System.Data.SqlClient, the way the program
' talks to its database. The stand-in must already be running (CI starts it); BILLING_SQL overrides
' the connection string. Only temp tables of these tests are made (DDL reaches PostgreSQL as written).
Imports System.Data.SqlClient
Imports Xunit

Public Class SqlServerStandInTests
    Private Shared Function Open() As SqlConnection
        Dim c As New SqlConnection(ConnectionString())
        c.Open()
        Return c
    End Function

    <Fact>
    Public Sub BatchGivesTwoResultSets()
        Using c = Open(), cmd As New SqlCommand("select 1 as a, 'one' as b select 2.50 as c union all select 3", c), rd = cmd.ExecuteReader()
            Assert.True(rd.Read())
            Assert.Equal(1, rd.GetInt32(0))
            Assert.Equal("one", rd.GetString(1))
            Assert.False(rd.Read())
            Assert.True(rd.NextResult())
            Assert.True(rd.Read())
            Assert.Equal(2.5D, rd.GetDecimal(0))
            Assert.True(rd.Read())
            Assert.Equal(3D, rd.GetDecimal(0))
            Assert.False(rd.NextResult())
        End Using
    End Sub

    <Fact>
    Public Sub ParameterizedInsertReadsBack()
        Using c = Open()
            Using cmd As New SqlCommand("create table #pay (id serial, n int, amt numeric(10,2), name varchar(40), paid timestamp, note varchar(10))", c)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqlCommand("insert into #pay (n, amt, name, paid, note) values (@n, @amt, @name, @paid, @note)", c)
                cmd.Parameters.AddWithValue("@n", 42)
                cmd.Parameters.AddWithValue("@amt", 123.45D)
                cmd.Parameters.AddWithValue("@name", "O'Brien")
                cmd.Parameters.AddWithValue("@paid", New DateTime(2024, 3, 5, 14, 30, 0))
                cmd.Parameters.AddWithValue("@note", DBNull.Value)
                Assert.Equal(1, cmd.ExecuteNonQuery())
            End Using
            Dim id As Integer
            Using cmd As New SqlCommand("select cast(scope_identity() as int)", c)
                id = CInt(cmd.ExecuteScalar())
            End Using
            Using cmd As New SqlCommand("select n, amt, name, paid, note from #pay where id = @id", c)
                cmd.Parameters.AddWithValue("@id", id)
                Using rd = cmd.ExecuteReader()
                    Assert.True(rd.Read())
                    Assert.Equal(42, rd.GetInt32(0))
                    Assert.Equal(123.45D, rd.GetDecimal(1))
                    Assert.Equal("O'Brien", rd.GetString(2))
                    Assert.Equal(New DateTime(2024, 3, 5, 14, 30, 0), rd.GetDateTime(3))
                    Assert.True(rd.IsDBNull(4))
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TSqlConcatenationDatesAndVariablesRun()
        Const batch = "DECLARE @start DateTime SET @start = '20240105' " &
                      "select 'Smith' + ', ' + 'Ann' as name, datediff(day, @start, '02/04/2024') as days, " &
                      "dateadd(d, 1, @start) as next_day, datediff(hh, dbo.offsetdate(0), dbo.offsetdate(24)) as hours"
        Using c = Open(), cmd As New SqlCommand(batch, c), rd = cmd.ExecuteReader()
            Assert.True(rd.Read())
            Assert.Equal("Smith, Ann", rd.GetString(0))
            Assert.Equal(30, rd.GetInt32(1))
            Assert.Equal(New DateTime(2024, 1, 6), rd.GetDateTime(2))
            Assert.Equal(24, rd.GetInt32(3))
        End Using
    End Sub

    <Fact>
    Public Sub FailingStatementRaisesSqlExceptionAndConnectionStaysUsable()
        Using c = Open()
            Using cmd As New SqlCommand("select * from no_such_table_here", c)
                Dim ex = Assert.Throws(Of SqlException)(Sub() cmd.ExecuteReader().Close())
                Assert.Contains("no_such_table_here", ex.Message)
            End Using
            Using cmd As New SqlCommand("select 'still here'", c)
                Assert.Equal("still here", cmd.ExecuteScalar())
            End Using
        End Using
    End Sub
End Class
