' Program-wide settings and connections of the practice-management framework, set by the start.
Imports System.Data.SqlClient

Namespace Melralin.Solutions.globals
    Partial Public Module swglobals
        Public gDBConnection1 As New SqlConnection
        Public gDBConnection2 As New SqlConnection
        Public gDBConnection3 As New SqlConnection
    End Module
End Namespace
