' Data access of the framework: runs SQL on a SqlConnection, opening it first when it is closed.
' The parameters are detached afterwards so a caller may pass them again.
Imports System.Data.SqlClient

Namespace Melralin.Solutions.swdbhelper

    Public Class dbHelper

        Public Shared Function ExecuteReader(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As SqlDataReader
            Dim cmd As SqlCommand = NewCommand(conn, type, sql, params)
            Dim rd As SqlDataReader = cmd.ExecuteReader()
            cmd.Parameters.Clear()
            Return rd
        End Function

        Public Shared Function ExecuteNonQuery(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As Integer
            Using cmd As SqlCommand = NewCommand(conn, type, sql, params)
                Dim n As Integer = cmd.ExecuteNonQuery()
                cmd.Parameters.Clear()
                Return n
            End Using
        End Function

        Public Shared Function ExecuteScalar(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As Object
            Using cmd As SqlCommand = NewCommand(conn, type, sql, params)
                Dim v As Object = cmd.ExecuteScalar()
                cmd.Parameters.Clear()
                Return v
            End Using
        End Function

        Private Shared Function NewCommand(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal params() As SqlParameter) As SqlCommand
            If conn.State = ConnectionState.Closed Then conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = type
            If params IsNot Nothing Then
                For Each p As SqlParameter In params
                    If p IsNot Nothing Then cmd.Parameters.Add(p)
                Next
            End If
            Return cmd
        End Function

    End Class

End Namespace

' The same helper under the other names the files use: dbhelper.dbHelper (an alias) and dbHelper.
' A class, not a namespace: a global namespace "dbhelper" would hide the imported dbHelper class.
Public Class dbhelper
    Inherits Melralin.Solutions.swdbhelper.dbHelper

    Public Class dbHelper
        Inherits Melralin.Solutions.swdbhelper.dbHelper
    End Class
End Class
