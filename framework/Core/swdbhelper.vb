' Data access of the framework: runs SQL on a SqlConnection, opening it first when it is closed.
' The parameters are detached afterwards so a caller may pass them again.
Imports System.Data.SqlClient

Namespace Melralin.Solutions.swdbhelper

    Public Class dbHelper

        Public Shared Function ExecuteReader(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As SqlDataReader
            Return Run(conn, type, sql, params, Function(cmd) cmd.ExecuteReader())
        End Function

        Public Shared Function ExecuteNonQuery(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As Integer
            Return Run(conn, type, sql, params, Function(cmd) cmd.ExecuteNonQuery())
        End Function

        Public Shared Function ExecuteScalar(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal ParamArray params() As SqlParameter) As Object
            Return Run(conn, type, sql, params, Function(cmd) cmd.ExecuteScalar())
        End Function

        Private Shared Function Run(Of T)(ByVal conn As SqlConnection, ByVal type As CommandType, ByVal sql As String, ByVal params() As SqlParameter, ByVal execute As Func(Of SqlCommand, T)) As T
            If conn.State = ConnectionState.Closed Then conn.Open()
            Dim cmd As New SqlCommand(sql, conn)
            cmd.CommandType = type
            If params IsNot Nothing Then
                For Each p As SqlParameter In params
                    If p IsNot Nothing Then cmd.Parameters.Add(p)
                Next
            End If
            Dim result As T = execute(cmd)
            cmd.Parameters.Clear()
            Return result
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
