Imports Xunit

Public Class SmokeTests
    <Fact>
    Public Sub FrameworkLoads()
        Assert.NotNull(Melralin.Solutions.globals.swglobals.gDBConnection1)
    End Sub
End Class
