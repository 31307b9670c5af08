' Stands in for Microsoft SQL Server: a TDS listener on 127.0.0.1 that runs what the program sends on
' PostgreSQL, one PostgreSQL connection per client connection (see Session.vb, TSql.vb, db/tsql.sql).
' Usage: dotnet SqlServer.dll [port] [npgsql-connection-string]; SQLSTANDIN_LOG=1 logs each statement.
Module Program
    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 14330)
        Dim pg As New Npgsql.NpgsqlConnectionStringBuilder(If(args.Length > 1, args(1), "Host=/var/run/postgresql;Database=billing;Username=root"))
        ' 'MM/dd/yyyy' literals are month first, as in SQL Server (us_english)
        If String.IsNullOrEmpty(pg.Options) Then pg.Options = "-c DateStyle=ISO,MDY"
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim session As New Session(client, pg.ConnectionString)
            Dim t As New Threading.Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
