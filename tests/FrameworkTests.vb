' Tests of the framework core: the null conversions, SplitDecimal, GetKey, and the record screen
' refusing to write when its ValidateForm reports an error (database through BILLING_SQL).
Imports Melralin.Solutions.globals
Imports Melralin.Solutions.swWindowControls
Imports Xunit

Public Class FrameworkTests

    Private Shared Sub OpenDatabase()
        If swglobals.gDBConnection1.State = ConnectionState.Open Then Return
        Dim cs As String = Environment.GetEnvironmentVariable("BILLING_SQL")
        If String.IsNullOrEmpty(cs) Then cs = "Data Source=127.0.0.1,14330;Initial Catalog=billing;User ID=sa;Password=x"
        swglobals.gDBConnection1.ConnectionString = cs
        swglobals.gDBConnection1.Open()
    End Sub

    <Fact>
    Public Sub NullHelpersTurnNullsIntoEmptyValues()
        Assert.Equal("", swglobals.sNullToEmpty(DBNull.Value))
        Assert.Equal("", swglobals.sNullToEmpty(Nothing))
        Assert.Equal("abc", swglobals.sNullToEmpty("abc"))
        Assert.Equal(0, swglobals.intNullToEmpty(DBNull.Value))
        Assert.Equal(0, swglobals.intNullToEmpty(""))
        Assert.Equal(42, swglobals.intNullToEmpty(42L))
        Assert.Equal(7, swglobals.intNullToEmpty("7"))
        Assert.Equal(0S, swglobals.smallintNullToEmpty(DBNull.Value))
        Assert.Equal(3S, swglobals.smallintNullToEmpty(3))
        Assert.Equal(0D, swglobals.decNullToZero(DBNull.Value))
        Assert.Equal(12.5D, swglobals.decNullToZero(12.5D))
        Assert.Equal(1, swglobals.dtNullToEmpty(DBNull.Value).Year)
        Assert.Equal(New Date(2024, 3, 14), swglobals.dtNullToEmpty(New Date(2024, 3, 14)))
    End Sub

    <Fact>
    Public Sub SplitDecimalGivesDollarsAndTwoPlaceCents()
        Dim whole As Integer, fraction As Decimal
        swglobals.SplitDecimal(135.5D, whole, fraction)
        Assert.Equal(135, whole)
        Assert.Equal("50", fraction.ToString(Globalization.CultureInfo.InvariantCulture).Substring(2))
        swglobals.SplitDecimal(0.75D, whole, fraction)
        Assert.Equal(0, whole)
        Assert.Equal(0.75D, fraction)
        swglobals.SplitDecimal(40D, whole, fraction)
        Assert.Equal(40, whole)
        Assert.Equal(0D, fraction)
    End Sub

    <Fact>
    Public Sub GetKeyIsLargestKeyPlusOne()
        OpenDatabase()
        Dim key As Integer = swglobals.GetKey("case_type", "case_type_id")
        Melralin.Solutions.swdbhelper.dbHelper.ExecuteNonQuery(swglobals.gDBConnection1, CommandType.Text,
            "insert into case_type (case_type_id, description) values (@id, 'GetKey test')", New SqlClient.SqlParameter("@id", key + 5))
        Assert.Equal(key + 6, swglobals.GetKey("case_type", "case_type_id"))
        Assert.Throws(Of ArgumentException)(Function() swglobals.GetKey("case_type; drop table x", "case_type_id"))
    End Sub

    ''' <summary>A record screen over insurance_payments that requires an amount.</summary>
    Private Class PaymentScreen
        Inherits Melralin.Solutions.swfrmStandardSave.swfrmStandardSave
        Public ReadOnly txtId As New swTextBox With {.ZColumnName = "insurance_payment_id", .ZIsKey = True, .Text = "0"}
        Public ReadOnly txtAmount As New swTextBox With {.ZColumnName = "amount", .Top = 30}
        Public ReadOnly txtCheck As New swTextBox With {.ZColumnName = "check_insurance_no", .Top = 60}
        Public Shown() As String = {}

        Public Sub New()
            ZTableName = "insurance_payments"
            bAllowAutoClose = False
            Controls.AddRange(New Control() {txtId, txtAmount, txtCheck})
        End Sub

        Public Overrides Function ValidateForm() As Boolean
            If txtAmount.Text = "" Then AddErrorMessage("Please enter an amount for the 'Total Amount' field.")
            Return True
        End Function

        Protected Overrides Sub ShowErrorMessages(ByVal messages() As String)
            Shown = messages
        End Sub
    End Class

    <Fact>
    Public Sub SaveIsRefusedWhileValidateFormReportsAnErrorThenWritesTheRow()
        OpenDatabase()
        Dim checkNo As String = "FW" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Dim countSql As String = "select count(*) from insurance_payments where check_insurance_no = @c"
        Using f As New PaymentScreen()
            f.Show()
            Assert.True(f.bNew)
            f.txtCheck.Text = checkNo
            Assert.False(f.Save())
            Assert.Equal({"Please enter an amount for the 'Total Amount' field."}, f.Shown)
            Assert.Equal(0, CInt(Melralin.Solutions.swdbhelper.dbHelper.ExecuteScalar(swglobals.gDBConnection1, CommandType.Text, countSql, New SqlClient.SqlParameter("@c", checkNo))))

            f.txtAmount.Text = "12.50"
            Assert.True(f.Save())
            Assert.False(f.bNew)
            Dim id As Integer = CInt(f.txtId.Text)
            Assert.Equal(12.5D, CDec(Melralin.Solutions.swdbhelper.dbHelper.ExecuteScalar(swglobals.gDBConnection1, CommandType.Text,
                "select amount from insurance_payments where insurance_payment_id = @id and check_insurance_no = @c",
                New SqlClient.SqlParameter("@id", id), New SqlClient.SqlParameter("@c", checkNo))))
            f.Close()

            ' Shown again by its key, an edited amount is written back to the same row.
            Using again As New PaymentScreen()
                again.txtId.Text = id.ToString()
                again.Show()
                Assert.False(again.bNew)
                Assert.Equal("12.50", again.txtAmount.Text)
                again.txtAmount.Text = "20"
                Assert.True(again.Save())
                Assert.Equal(20D, CDec(Melralin.Solutions.swdbhelper.dbHelper.ExecuteScalar(swglobals.gDBConnection1, CommandType.Text,
                    "select amount from insurance_payments where insurance_payment_id = @id", New SqlClient.SqlParameter("@id", id))))
            End Using
        End Using
    End Sub

End Class
